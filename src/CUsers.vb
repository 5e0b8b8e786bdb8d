''' <summary>
''' Holds one user record in public fields and moves it between three shapes: a DataRow read from
''' the users table, another CUsers instance, and comma-separated lists of SQL literal values.
''' Loading from a DataRow runs the password column through Crypto.f with False as the second
''' argument, and every value-list builder runs m_password through Crypto.f again with True. Reset
''' gives every string an empty value and every date one fixed default, which the builders depend on
''' because they call Replace or ToString on each field. The four builders share one field order but
''' include different columns, so each must match the column list of the statement its caller
''' writes.
''' </summary>
<Serializable()> Public Class CUsers
    ' NOTE: notice that there is no ACCESS LEVEL in the USER TABLE.
    ' access levels are defined by the fact that a user is in one 
    ' one or more groups in the "group_users" table
    Public m_id As Integer
    Public m_cid As Integer

    '***********************************************
    ' About the Contact:
    '================================
    Public m_account As String
    ''' <summary>
    ''' After CopyFrom(DataRow) this holds Crypto.f's result rather than the column text, and it is
    ''' part of the serialized form like every other public field.
    ''' </summary>
    Public m_password As String
    ''' <summary>
    ''' Every date field starts at the same fixed default set in Reset, and CopyFrom(DataRow) reuses
    ''' that default for null vacation dates.
    ''' </summary>
    Public m_created As Date
    Public m_created_by As String
    Public m_updated As Date
    Public m_updated_by As String
    Public m_name As String
    ''' <summary>
    ''' Stored and written as plain text; nothing here checks it against the group_users table.
    ''' </summary>
    Public m_ingroup As String

    '***********************************************
    ' Personal Information
    '================================
    Public m_company As String
    Public m_address1 As String
    Public m_address2 As String
    Public m_city As String
    Public m_state As String
    Public m_zip As String
    Public m_phone As String
    Public m_fax As String
    Public m_pager As String
    Public m_cell As String
    Public m_email As String
    ''' <summary>
    ''' Written to SQL as an unquoted 1 or 0, like every other Boolean field.
    ''' </summary>
    Public m_allowed As Boolean
    Public m_remarks As String
    Public m_email_notify As Boolean

    '***********************************************
    ' Area 
    '================================
    Public m_area_id As Integer

    '***********************************************
    ' Location Information
    '================================
    Public m_loc_limit As Integer
    Public m_loc_alternate As String
    Public m_loc_force_alternate As Boolean
    Public m_loc_email_tickets As Boolean
    Public m_loc_on_hold As Boolean
    Public m_loc_vacation As Boolean
    ''' <summary>
    ''' The only date fields whose null columns are tolerated on load; see CopyFrom(DataRow).
    ''' </summary>
    Public m_loc_vacation_from As Date
    Public m_loc_vacation_to As Date

    '***********************************************
    ' Other Indicators
    '================================
    Public m_birth As Date
    Public m_death As Date
    Public m_last_on As Date
    ''' <summary>
    ''' Last value in every list except the delete list.
    ''' </summary>
    Public m_enable_pro As Boolean

    ' note that the fields are not "private".
    ' this will make it possible to manipulate directly
    ' tthe fields by using CObj.m_property_name
    '
    Public Sub New()
        ' Without Reset every string field would start as Nothing, and the first Replace call in
        ' any builder would then throw NullReferenceException.
        Me.Reset()
    End Sub
    '********************************************************************************
    Public Sub New(ByRef T As CUsers)
        ' Copies field by field, including m_id, so the copy produces the same key in the update
        ' and delete lists. Strings are shared but immutable, so later edits to one object do not
        ' show in the other.
        Me.CopyFrom(T)
    End Sub
    '********************************************************************************
    Public Sub New(ByRef DR As DataRow)
        ' The row must hold every column that CopyFrom(DataRow) reads, or the load throws part way
        ' through and leaves a partly filled object.
        Me.CopyFrom(DR)
    End Sub
    '********************************************************************************
    Public Overrides Function ToString() As String
        ' For example, account abc and name Test give "abc: Test"; a freshly reset object gives ":
        ' ".
        Return String.Format("{0}: {1}", m_account, m_name)
    End Function
    '********************************************************************************
    Public Sub Reset()
        ' A null vacation date loaded from a DataRow gets this same default, so the object looks
        ' the same as one that was never loaded.
        m_id = 0
        m_cid = 0
        m_account = ""
        m_password = ""
        m_created = New Date(1990, 1, 1, 0, 0, 0)
        m_created_by = ""
        m_updated = New Date(1990, 1, 1, 0, 0, 0)
        m_updated_by = ""
        m_name = ""
        m_ingroup = ""
        m_company = ""
        m_address1 = ""
        m_address2 = ""
        m_city = ""
        m_state = ""
        m_zip = ""
        m_phone = ""
        m_fax = ""
        m_pager = ""
        m_cell = ""
        m_email = ""
        m_allowed = False
        m_remarks = ""
        m_email_notify = False
        m_area_id = 0
        m_loc_limit = 0
        m_loc_alternate = ""
        m_loc_force_alternate = False
        m_loc_email_tickets = False
        m_loc_on_hold = False
        m_loc_vacation = False
        m_loc_vacation_from = New Date(1990, 1, 1, 0, 0, 0)
        m_loc_vacation_to = New Date(1990, 1, 1, 0, 0, 0)
        m_birth = New Date(1990, 1, 1, 0, 0, 0)
        m_death = New Date(1990, 1, 1, 0, 0, 0)
        m_last_on = New Date(1990, 1, 1, 0, 0, 0)
        m_enable_pro = False
    End Sub
    '********************************************************************************
    Public Sub CopyFrom(ByRef T As CUsers)
        ' Copies all 37 fields in the declared order; T must not be Nothing, or the first read
        ' throws.
        m_id = T.m_id
        m_cid = T.m_cid

        m_account = T.m_account
        m_password = T.m_password
        m_created = T.m_created
        m_created_by = T.m_created_by
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
        m_name = T.m_name
        m_ingroup = T.m_ingroup
        m_company = T.m_company
        m_address1 = T.m_address1
        m_address2 = T.m_address2
        m_city = T.m_city
        m_state = T.m_state
        m_zip = T.m_zip
        m_phone = T.m_phone
        m_fax = T.m_fax
        m_pager = T.m_pager
        m_cell = T.m_cell
        m_email = T.m_email
        m_allowed = T.m_allowed
        m_remarks = T.m_remarks
        m_email_notify = T.m_email_notify
        m_area_id = T.m_area_id
        m_loc_limit = T.m_loc_limit
        m_loc_alternate = T.m_loc_alternate
        m_loc_force_alternate = T.m_loc_force_alternate
        m_loc_email_tickets = T.m_loc_email_tickets
        m_loc_on_hold = T.m_loc_on_hold
        m_loc_vacation = T.m_loc_vacation
        m_loc_vacation_from = T.m_loc_vacation_from
        m_loc_vacation_to = T.m_loc_vacation_to
        m_birth = T.m_birth
        m_death = T.m_death
        m_last_on = T.m_last_on
        m_enable_pro = T.m_enable_pro
    End Sub
    '********************************************************************************
    Public Sub CopyFrom(ByRef DR As DataRow)
        ' Each DR(...) returns an Object that is implicitly converted to the field's type. A
        ' column name missing from the row throws ArgumentException, and a DBNull in any column
        ' other than the two vacation dates fails the conversion.
        m_id = DR("id")
        m_cid = DR("cid")

        m_account = DR("account")
        ' The column text sits in m_password only until the next statement replaces it.
        m_password = DR("password")
        ' m_account must already be loaded on the line above, because it is passed to
        ' Crypto.f with the stored text. Swapping these lines would hand it the
        ' previous account. After this line m_password holds the converted value, not the column
        ' text.
        m_password = Crypto.f(m_account, False, m_password, True)
        m_created = DR("created")
        m_created_by = DR("created_by")
        m_updated = DR("updated")
        m_updated_by = DR("updated_by")
        m_name = DR("name")
        m_ingroup = DR("ingroup")
        m_company = DR("company")
        m_address1 = DR("address1")
        m_address2 = DR("address2")
        m_city = DR("city")
        m_state = DR("state")
        m_zip = DR("zip")
        m_phone = DR("phone")
        m_fax = DR("fax")
        m_pager = DR("pager")
        m_cell = DR("cell")
        m_email = DR("email")
        m_allowed = DR("allowed")
        m_remarks = DR("remarks")
        m_email_notify = DR("email_notify")
        m_area_id = DR("area_id")
        m_loc_limit = DR("loc_limit")
        m_loc_alternate = DR("loc_alternate")
        m_loc_force_alternate = DR("loc_force_alternate")
        m_loc_email_tickets = DR("loc_email_tickets")
        m_loc_on_hold = DR("loc_on_hold")
        m_loc_vacation = DR("loc_vacation")
        ' A null vacation start becomes the Reset default. A later GET_SQL_VALUES call then writes
        ' that default date back rather than NULL.
        If IsDBNull(DR("loc_vacation_from")) Then
            m_loc_vacation_from = New Date(1990, 1, 1, 0, 0, 0)
        Else
            m_loc_vacation_from = DR("loc_vacation_from")
        End If
        If IsDBNull(DR("loc_vacation_to")) Then
            m_loc_vacation_to = New Date(1990, 1, 1, 0, 0, 0)
        Else
            m_loc_vacation_to = DR("loc_vacation_to")
        End If
        ' Birth, death and last_on have no null check, so those columns must hold a value for the
        ' load to succeed.
        m_birth = DR("birth")
        m_death = DR("death")
        m_last_on = DR("last_on")
        m_enable_pro = DR("enable_pro")
    End Sub
    '********************************************************************************
    Public Function Identical(ByRef T As CUsers) As Boolean
        ' Compares fields one at a time and returns False at the first difference. m_id is
        ' included, so two records with equal data but different ids are not identical. Dates
        ' compare down to the tick, and strings use Visual Basic's = rules, under which Nothing
        ' and "" count as equal.
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False

        If m_account <> T.m_account Then Return False
        ' Compares the in-memory form of the password, which for a row-loaded object is Crypto.f's
        ' result rather than the column text.
        If m_password <> T.m_password Then Return False
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        If m_updated <> T.m_updated Then Return False
        If m_updated_by <> T.m_updated_by Then Return False
        If m_name <> T.m_name Then Return False
        If m_ingroup <> T.m_ingroup Then Return False
        If m_company <> T.m_company Then Return False
        If m_address1 <> T.m_address1 Then Return False
        If m_address2 <> T.m_address2 Then Return False
        If m_city <> T.m_city Then Return False
        If m_state <> T.m_state Then Return False
        If m_zip <> T.m_zip Then Return False
        If m_phone <> T.m_phone Then Return False
        If m_fax <> T.m_fax Then Return False
        If m_pager <> T.m_pager Then Return False
        If m_cell <> T.m_cell Then Return False
        If m_email <> T.m_email Then Return False
        If m_allowed <> T.m_allowed Then Return False
        If m_remarks <> T.m_remarks Then Return False
        If m_email_notify <> T.m_email_notify Then Return False
        If m_area_id <> T.m_area_id Then Return False
        If m_loc_limit <> T.m_loc_limit Then Return False
        If m_loc_alternate <> T.m_loc_alternate Then Return False
        If m_loc_force_alternate <> T.m_loc_force_alternate Then Return False
        If m_loc_email_tickets <> T.m_loc_email_tickets Then Return False
        If m_loc_on_hold <> T.m_loc_on_hold Then Return False
        If m_loc_vacation <> T.m_loc_vacation Then Return False
        If m_loc_vacation_from <> T.m_loc_vacation_from Then Return False
        If m_loc_vacation_to <> T.m_loc_vacation_to Then Return False
        If m_birth <> T.m_birth Then Return False
        If m_death <> T.m_death Then Return False
        If m_last_on <> T.m_last_on Then Return False
        If m_enable_pro <> T.m_enable_pro Then Return False

        Return True
    End Function
    '********************************************************************************
    Public Function GetEncryptedPassword() As String
        ' Reads m_account at call time, so changing the account after loading changes the first
        ' argument that Crypto.f receives for the same m_password.
        Return Crypto.f(m_account, True, m_password, True)
    End Function
    '********************************************************************************
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        ' Builds only the values, with no column names or parentheses; the caller must supply a
        ' column list in exactly this order. The 4096-character capacity is only a starting size,
        ' and the builder grows past it if needed.
        Dim sbuf As New System.Text.StringBuilder(4096)

        ' we dont have any control on the identity ID number
        ' it is used as the update key. for inserts, this will need to be passed as
        ' false
        If bIncludeID = True Then
            ' The buffer is still empty here, so the check adds nothing and m_id becomes the first
            ' value.
            If sbuf.Length > 0 Then sbuf.Append(",")
            sbuf.AppendFormat("{0}", m_id)
        End If

        ' A comma is added only when the buffer already has text, so the first value never gets a
        ' leading comma. With m_id 5 and m_cid 12 the list starts "5,12" when the id is included
        ' and "12" when it is not.
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_cid)
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Doubling each single quote keeps the text inside its SQL literal. For example, it's
        ' becomes 'it''s'. Numbers, 0/1 flags and dates are not passed through Replace.
        sbuf.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Crypto.f's output is written as a quoted literal, with its quotes doubled like any other
        ' text.
        sbuf.AppendFormat("'{0}'", GetEncryptedPassword().Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Dates are written in the sortable "s" form, such as 1990-01-01T00:00:00, which keeps
        ' seconds and does not depend on the current culture.
        sbuf.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_ingroup.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address1.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address2.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_city.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_zip.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_phone.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_fax.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_pager.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_cell.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' IIf returns an Object holding 1 or 0, written unquoted. For example, m_allowed True
        ' followed by remarks it's gives 1,'it''s'.
        sbuf.AppendFormat("{0}", IIf(m_allowed, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_remarks.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_email_notify, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Integer fields are written unquoted with no escaping.
        sbuf.AppendFormat("{0}", m_area_id)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_loc_limit)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_alternate.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_force_alternate, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_email_tickets, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_on_hold, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_vacation, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Both vacation dates are written even when m_loc_vacation is False, typically as the
        ' default date after a null load.
        sbuf.AppendFormat("'{0}'", m_loc_vacation_from.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_vacation_to.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' These three dates appear in no other builder, so only a statement built from this list
        ' sets them.
        sbuf.AppendFormat("'{0}'", m_birth.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_death.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_last_on.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Gives 37 values in total with the id and 36 without it.
        sbuf.AppendFormat("{0}", IIf(m_enable_pro, 1, 0))

        Return sbuf.ToString
    End Function
    '********************************************************************************
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        ' Writes 33 values: the same order as GET_SQL_VALUES(False) but without birth, death and
        ' last_on. The caller's insert column list must leave those three out.
        Dim sbuf As New System.Text.StringBuilder(4096)

        ' we dont have any control on the identity ID number
        ' it is used as the update key. for inserts, this will need to be passed as
        ' false
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_cid)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", GetEncryptedPassword().Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_ingroup.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address1.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address2.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_city.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_zip.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_phone.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_fax.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_pager.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_cell.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_allowed, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_remarks.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_email_notify, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_area_id)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_loc_limit)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_alternate.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_force_alternate, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_email_tickets, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_on_hold, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_vacation, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_vacation_from.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_vacation_to.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Here enable_pro follows loc_vacation_to directly, because the three dates that come
        ' between them in GET_SQL_VALUES are skipped.
        sbuf.AppendFormat("{0}", IIf(m_enable_pro, 1, 0))

        Return sbuf.ToString
    End Function
    '********************************************************************************
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        ' Writes 30 values: id, cid, account and password, then name through loc_vacation_to, and
        ' enable_pro last. Created, created_by, updated, updated_by, birth, death and last_on are
        ' left out, so this list cannot change them.
        Dim sbuf As New System.Text.StringBuilder(4096)

        ' we dont have any control on the identity ID number
        ' it is used as the update key. for inserts, this will need to be passed as
        ' false
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' m_id always comes first. GET_SQL_VALUES(True) also starts with m_id, but from the fifth
        ' value on the two lists hold different fields.
        sbuf.AppendFormat("{0}", m_id)

        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_cid)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", GetEncryptedPassword().Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' Name follows the password directly, because the four created and updated fields are not
        ' in this list.
        sbuf.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_ingroup.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address1.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_address2.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_city.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_zip.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_phone.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_fax.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_pager.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_cell.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_allowed, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_remarks.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_email_notify, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_area_id)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_loc_limit)
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_alternate.Replace("'", "''"))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_force_alternate, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_email_tickets, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_on_hold, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_loc_vacation, 1, 0))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_vacation_from.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("'{0}'", m_loc_vacation_to.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", IIf(m_enable_pro, 1, 0))

        Return sbuf.ToString
    End Function
    '********************************************************************************
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        ' Writes three values: id, cid and account, for example 5,12,'abc'.
        Dim sbuf As New System.Text.StringBuilder(4096)

        ' we dont have any control on the identity ID number
        ' it is used as the update key. for inserts, this will need to be passed as
        ' false
        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_id)

        If sbuf.Length > 0 Then sbuf.Append(",")
        sbuf.AppendFormat("{0}", m_cid)
        If sbuf.Length > 0 Then sbuf.Append(",")
        ' The account still has its quotes doubled here, so a name containing a quote stays inside
        ' its literal.
        sbuf.AppendFormat("'{0}'", m_account.Replace("'", "''"))

        ' not the RIGHT way to return the primary key
        ' but this will work if there is one primary key
        Return sbuf.ToString
    End Function
End Class
