' Holds one stored user option, with an account, an option name and value, who last updated it and
' when, plus the integers m_id and m_cid. It converts the option between a DataRow, another
' instance and a comma-separated list of SQL literals. Instances start empty through Reset, copy
' another instance, or load a DataRow whose column names match the field names. Identical compares
' every field including the update stamp, and the GET_SQL_VALUES builders emit the fields in
' declaration order with strings quoted and their single quotes doubled.
Imports System.Data
Imports System.Data.SQLClient
Imports System.Web.Mail
Imports System.Management
Imports System.Text
Imports System.Security.Cryptography
<Serializable()>Public Class CUser_Options
    Public m_id As Integer
    Public m_cid As Integer
    Public m_account As String
    Public m_opt_name As String
    Public m_opt_value As String
    ''' <summary>
    ''' Written to SQL without an offset or Kind marker, so the text carries no time zone.
    ''' </summary>
    Public m_updated As DateTime
    Public m_updated_by As String

    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CUser_Options)
        CopyFrom(T)
    End Sub


    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()

        m_id = 0
        m_cid = 0
        m_account = ""
        m_opt_name = ""
        m_opt_value = ""
        ' A fixed date literal gives a fresh instance a concrete stamp that formats like any
        ' other, rather than DateTime's default.
        m_updated = #1/1/1990#
        m_updated_by = ""

    End Sub

    Public Sub CopyFrom(ByRef T As CUser_Options)

        m_id = T.m_id
        m_cid = T.m_cid
        m_account = T.m_account
        m_opt_name = T.m_opt_name
        m_opt_value = T.m_opt_value
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by

    End Sub

    ''' <summary>
    ''' Each column is converted implicitly, so the row needs id, cid, account, opt_name, opt_value,
    ''' updated and updated_by, none holding DBNull. A failure throws after the earlier fields have
    ''' already been overwritten.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)

        m_id = DR("id")
        m_cid = DR("cid")
        m_account = DR("account")
        m_opt_name = DR("opt_name")
        m_opt_value = DR("opt_value")
        m_updated = DR("updated")
        m_updated_by = DR("updated_by")

    End Sub


    ''' <summary>
    ''' DateTime &lt;&gt; compares the full tick value and ignores Kind, so stamps differing by any
    ''' fraction of a second make two options differ.
    ''' </summary>
    Public Function Identical(ByRef T As CUser_Options) As Boolean

        If (m_id <> T.m_id) Then Return False
        If (m_cid <> T.m_cid) Then Return False
        If (m_account <> T.m_account) Then Return False
        If (m_opt_name <> T.m_opt_name) Then Return False
        If (m_opt_value <> T.m_opt_value) Then Return False
        If (m_updated <> T.m_updated) Then Return False
        If (m_updated_by <> T.m_updated_by) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' The length check keeps a comma off the front. With bIncludeID False the list begins at
    ''' m_cid; for example cid 7, account acct1, option theme and value dark give
    ''' 7,'acct1','theme','dark', followed by the quoted stamp and the quoted updater.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim sb As StringBuilder = New StringBuilder(4096)

        If (bIncludeID) Then
            If (sb.Length > 0) Then sb.Append(",")
            sb.AppendFormat("{0}", m_id)
        End If
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_cid)
        If (sb.Length > 0) Then sb.Append(",")
        ' The string fields must not be Nothing, since Replace is called on each.
        sb.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        ' An ISO 8601 pattern with milliseconds, formatted with the invariant culture, keeps
        ' seconds and a fixed day/month order whatever the server culture.
        sb.AppendFormat("'{0}'", m_updated.ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Always leads with m_id and otherwise matches GET_SQL_VALUES(True), including the stamp
    ''' pattern.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_cid)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated.ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Emits the same text as the insert builder, with the id first.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_cid)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated.ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))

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
        sb.AppendFormat("{0}", m_cid)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated.ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))

        Return sb.ToString()

    End Function

End Class
