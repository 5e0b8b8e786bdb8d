' Holds one catalog entry for a user option, with its name, default value and description plus the
' integer m_id. It copies the entry between instances, a DataRow and a comma-separated list of SQL
' literals, and Identical compares all four fields.
Imports System.Data
Imports System.Data.SQLClient
Imports System.Web.Mail
Imports System.Management
Imports System.Text
Imports System.Security.Cryptography
<Serializable()>Public Class CUser_OptionsCatalog
    Public m_id As Integer
    Public m_opt_name As String
    ''' <summary>
    ''' Kept as text whatever kind of value the option holds; nothing here parses or validates it.
    ''' </summary>
    Public m_def_value As String
    Public m_opt_desc As String

    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CUser_OptionsCatalog)
        CopyFrom(T)
    End Sub


    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    ''' <summary>
    ''' Strings become "" rather than Nothing, so the Replace calls in the builders work on a fresh
    ''' entry.
    ''' </summary>
    Public Sub Reset()

        m_id = 0
        m_opt_name = ""
        m_def_value = ""
        m_opt_desc = ""

    End Sub

    Public Sub CopyFrom(ByRef T As CUser_OptionsCatalog)

        m_id = T.m_id
        m_opt_name = T.m_opt_name
        m_def_value = T.m_def_value
        m_opt_desc = T.m_opt_desc

    End Sub

    ''' <summary>
    ''' The row needs id, opt_name, def_value and opt_desc, none holding DBNull. A failed conversion
    ''' throws after the earlier fields are already set.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)

        m_id = DR("id")
        m_opt_name = DR("opt_name")
        m_def_value = DR("def_value")
        m_opt_desc = DR("opt_desc")

    End Sub


    ''' <summary>
    ''' Stops at the first differing field and includes m_id in the comparison.
    ''' </summary>
    Public Function Identical(ByRef T As CUser_OptionsCatalog) As Boolean

        If (m_id <> T.m_id) Then Return False
        If (m_opt_name <> T.m_opt_name) Then Return False
        If (m_def_value <> T.m_def_value) Then Return False
        If (m_opt_desc <> T.m_opt_desc) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' With bIncludeID False only the three quoted strings appear; for example name theme, default
    ''' light and description It's on give 'theme','light','It''s on', and True puts m_id in front.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim sb As StringBuilder = New StringBuilder(4096)

        If (bIncludeID) Then
            If (sb.Length > 0) Then sb.Append(",")
            sb.AppendFormat("{0}", m_id)
        End If
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Always leads with m_id and otherwise matches GET_SQL_VALUES(True).
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Same text as the insert builder, with the id first.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Also lists every field, not only the id.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))

        Return sb.ToString()

    End Function

End Class
