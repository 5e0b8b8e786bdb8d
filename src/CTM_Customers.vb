' Holds one customer record as public fields: two integer ids, an access flag, company and contact
' details, a creation date and a set of feature switches. Reset fills in defaults, the two
' CopyFrom overloads load the fields from another instance or from a DataRow, and Identical
' compares two instances field by field. The GET_SQL_ functions turn the fields into
' comma-separated SQL literal lists: booleans become 1 or 0, and strings are single-quoted with
' embedded quotes doubled. Each list has a fixed order, so the caller's column list must follow
' the same order. A new field has to be added to Reset, both CopyFrom overloads, Identical and
' each SQL builder that should carry it.
Option Strict On
Option Explicit On 

Imports System.Text
Imports System
Imports Microsoft.VisualBasic


<Serializable()> _
Public Class CTM_Customers
    Public m_id As Int32
    Public m_cid As Int32
    Public m_allowed As Boolean
    Public m_company_name As String
    Public m_contact_name As String
    Public m_contact_email As String
    Public m_contact_phone As String
    Public m_billing As Boolean
    Public m_enable_pro As Boolean
    Public m_enable_mapping As Boolean
    Public m_enable_audits As Boolean
    Public m_enable_billing As Boolean
    Public m_enable_posresp As Boolean
    Public m_enable_autocomplete As Boolean
    Public m_enable_edit_resp_codes As Boolean
    Public m_enable_local_areas As Boolean
    Public m_enable_sketch As Boolean
    Public m_enable_attachments As Boolean
    Public m_enable_edit_members As Boolean
    Public m_enable_user_map_layers As Boolean
    ''' <summary>
    ''' Reset gives this field the default #1/1/1990#. Of the SQL builders, only GET_SQL_VALUES
    ''' writes it, but Identical compares it.
    ''' </summary>
    Public m_created As Date

#Region " CODE "

    ''' <summary>
    ''' Lets the record show as its company name wherever it is turned into text; after Reset this
    ''' is the empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_company_name
    End Function

    ''' <summary>
    ''' Starts from the defaults in Reset, so every string is "" rather than Nothing and the SQL
    ''' builders can call Replace on them.
    ''' </summary>
    Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' T is only read, not reassigned, so ByRef has no effect on the caller; passing Nothing throws
    ''' NullReferenceException inside CopyFrom.
    ''' </summary>
    Sub New(ByRef T As CTM_Customers)
        CopyFrom(T)
    End Sub

    Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    ''' <summary>
    ''' The feature switches do not all default to False: mapping, posresp, autocomplete,
    ''' edit_resp_codes, local_areas, sketch, attachments and edit_members start True, while audits,
    ''' billing, user_map_layers and pro start False.
    ''' </summary>
    Sub Reset()
        m_id = 0
        m_cid = 0
        m_allowed = False
        m_company_name = ""
        m_contact_name = ""
        m_contact_email = ""
        m_contact_phone = ""
        m_billing = False
        m_enable_pro = False
        m_created = #1/1/1990#

        m_enable_mapping = True
        m_enable_audits = False
        m_enable_billing = False
        m_enable_posresp = True
        m_enable_autocomplete = True
        m_enable_edit_resp_codes = True
        m_enable_local_areas = True
        m_enable_sketch = True
        m_enable_attachments = True
        m_enable_edit_members = True
        m_enable_user_map_layers = False

    End Sub

    ''' <summary>
    ''' Copies all 21 fields one by one. Strings are immutable, so sharing their references with T
    ''' does not let later edits on one instance reach the other.
    ''' </summary>
    Sub CopyFrom(ByRef T As CTM_Customers)
        m_id = T.m_id
        m_cid = T.m_cid
        m_allowed = T.m_allowed
        m_company_name = T.m_company_name
        m_contact_name = T.m_contact_name
        m_contact_email = T.m_contact_email
        m_contact_phone = T.m_contact_phone
        m_billing = T.m_billing
        m_enable_pro = T.m_enable_pro
        m_created = T.m_created

        m_enable_mapping = T.m_enable_mapping
        m_enable_audits = T.m_enable_audits
        m_enable_billing = T.m_enable_billing
        m_enable_posresp = T.m_enable_posresp
        m_enable_autocomplete = T.m_enable_autocomplete
        m_enable_edit_resp_codes = T.m_enable_edit_resp_codes
        m_enable_local_areas = T.m_enable_local_areas
        m_enable_sketch = T.m_enable_sketch
        m_enable_attachments = T.m_enable_attachments
        m_enable_edit_members = T.m_enable_edit_members
        m_enable_user_map_layers = T.m_enable_user_map_layers

    End Sub

    ''' <summary>
    ''' Each column is looked up by name, so a row whose table lacks any of these 21 columns makes
    ''' DataRow.Item throw ArgumentException. The boolean conversions also accept numeric columns,
    ''' turning any nonzero value into True.
    ''' </summary>
    Sub CopyFrom(ByRef DR As DataRow)
        m_id = CType(DR.Item("id"), Int32)
        m_cid = CType(DR.Item("cid"), Int32)
        m_allowed = CType(DR.Item("allowed"), Boolean)
        m_company_name = CType(DR.Item("company_name"), String)
        m_contact_name = CType(DR.Item("contact_name"), String)
        m_contact_email = CType(DR.Item("contact_email"), String)
        m_contact_phone = CType(DR.Item("contact_phone"), String)
        m_billing = CType(DR.Item("billing"), Boolean)
        m_enable_pro = CType(DR.Item("enable_pro"), Boolean)
        m_created = CType(DR.Item("created"), Date)

        m_enable_mapping = CType(DR.Item("enable_mapping"), Boolean)
        m_enable_audits = CType(DR.Item("enable_audits"), Boolean)
        m_enable_billing = CType(DR.Item("enable_billing"), Boolean)
        m_enable_posresp = CType(DR.Item("enable_posresp"), Boolean)
        m_enable_autocomplete = CType(DR.Item("enable_autocomplete"), Boolean)
        m_enable_edit_resp_codes = CType(DR.Item("enable_edit_resp_codes"), Boolean)
        m_enable_local_areas = CType(DR.Item("enable_local_areas"), Boolean)
        m_enable_sketch = CType(DR.Item("enable_sketch"), Boolean)
        m_enable_attachments = CType(DR.Item("enable_attachments"), Boolean)
        m_enable_edit_members = CType(DR.Item("enable_edit_members"), Boolean)
        m_enable_user_map_layers = CType(DR.Item("enable_user_map_layers"), Boolean)

    End Sub

    ''' <summary>
    ''' Returns False at the first field that differs and True only when all 21 match; the dates
    ''' must be equal to the tick, and a Nothing argument throws.
    ''' </summary>
    Function Identical(ByRef T As CTM_Customers) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_allowed <> T.m_allowed Then Return False
        If m_company_name <> T.m_company_name Then Return False
        If m_contact_name <> T.m_contact_name Then Return False
        If m_contact_email <> T.m_contact_email Then Return False
        If m_contact_phone <> T.m_contact_phone Then Return False
        If m_billing <> T.m_billing Then Return False
        If m_enable_pro <> T.m_enable_pro Then Return False
        If m_created <> T.m_created Then Return False

        If m_enable_mapping <> T.m_enable_mapping Then Return False
        If m_enable_audits <> T.m_enable_audits Then Return False
        If m_enable_billing <> T.m_enable_billing Then Return False
        If m_enable_posresp <> T.m_enable_posresp Then Return False
        If m_enable_autocomplete <> T.m_enable_autocomplete Then Return False
        If m_enable_edit_resp_codes <> T.m_enable_edit_resp_codes Then Return False
        If m_enable_local_areas <> T.m_enable_local_areas Then Return False
        If m_enable_sketch <> T.m_enable_sketch Then Return False
        If m_enable_attachments <> T.m_enable_attachments Then Return False
        If m_enable_edit_members <> T.m_enable_edit_members Then Return False
        If m_enable_user_map_layers <> T.m_enable_user_map_layers Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Builds the full value list in declaration order, with the created date after enable_pro: 21
    ''' values with the id, or 20 without it. Example: with bIncludeID False, m_cid 5, m_allowed
    ''' True and company "O'Neil", the output starts 5,1,'O''Neil',...
    ''' </summary>
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        'This function returns string to be appended to 
        'SQL INSERT INTO command

        Dim s As New StringBuilder(4096)

        ' Because s is still empty here, this guard never adds a comma; the next guard adds one
        ' only when the id was written, so the list never starts with a comma.
        If bIncludeID Then
            If s.Length > 0 Then s.Append(",")
            s.AppendFormat("{0}", m_id)
        End If

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", m_cid)
        If s.Length > 0 Then s.Append(",")
        ' IIf returns an Object holding 1 or 0, and AppendFormat writes it as the bare digit the
        ' statement expects for a boolean column.
        s.AppendFormat("{0}", IIf(m_allowed = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        ' Doubling each single quote keeps the quoted literal closed at the right place; a field
        ' set to Nothing by a caller would make Replace throw NullReferenceException.
        s.AppendFormat("'{0}'", m_company_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_email.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_phone.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_pro = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        ' The "s" format gives a sortable yyyy-MM-ddTHH:mm:ss literal that does not depend on the
        ' machine's regional settings and keeps the seconds.
        s.AppendFormat("'{0}'", m_created.ToString("s"))

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_mapping = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_audits = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_posresp = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_autocomplete = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_resp_codes = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_local_areas = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_sketch = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_attachments = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_members = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_user_map_layers = True, 1, 0))


        Return s.ToString
    End Function

    ''' <summary>
    ''' Emits just the id and cid, for example m_id 12 and m_cid 3 give "12,3"; the first guard
    ''' never fires because s is empty.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim s As New StringBuilder(4096)

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", m_id)
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", m_cid)

        Return s.ToString
    End Function

    ''' <summary>
    ''' Matches GET_SQL_VALUES(True) except that the created date is left out, giving 20 values that
    ''' start with id and cid. The caller's statement therefore gets no creation date from this
    ''' string.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim s As New StringBuilder(4096)

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", m_id)
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", m_cid)

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_allowed = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        ' Each of the four text fields is quoted and escaped the same way as in GET_SQL_VALUES.
        s.AppendFormat("'{0}'", m_company_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_email.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_phone.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_pro = True, 1, 0))

        If s.Length > 0 Then s.Append(",")
        ' The eleven feature switches follow in the same order used by every builder, each written
        ' as 1 or 0.
        s.AppendFormat("{0}", IIf(m_enable_mapping = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_audits = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_posresp = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_autocomplete = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_resp_codes = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_local_areas = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_sketch = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_attachments = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_members = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_user_map_layers = True, 1, 0))

        Return s.ToString
    End Function

    ''' <summary>
    ''' Leaves out id, cid and the created date, giving 18 values that begin with the allowed flag.
    ''' Example: a record fresh from Reset yields 0,'','','','',0,0,1,0,0,1,1,1,1,1,1,1,0.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_INSERT() As String
        'This function returns string to be appended to 
        'SQL INSERT INTO command

        Dim s As New StringBuilder(4096)

        ' The buffer is empty here, so the first value gets no leading comma; every later guard
        ' always adds one.
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_allowed = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_company_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_name.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_email.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("'{0}'", m_contact_phone.Replace("'", "''"))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_pro = True, 1, 0))

        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_mapping = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_audits = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_billing = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_posresp = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_autocomplete = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_resp_codes = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_local_areas = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_sketch = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_attachments = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        s.AppendFormat("{0}", IIf(m_enable_edit_members = True, 1, 0))
        If s.Length > 0 Then s.Append(",")
        ' user_map_layers is the last value in every list that carries the switches, so a new
        ' column appended here must also be appended to the caller's column list.
        s.AppendFormat("{0}", IIf(m_enable_user_map_layers = True, 1, 0))

        Return s.ToString
    End Function

#End Region

End Class
