''' <summary>
''' Holds one options catalog row (id, name, description and default value) in public fields, and
''' moves it between a DataRow, another instance and comma-separated SQL value lists. Every
''' constructor goes through Reset or one of the two CopyFrom overloads, so Reset, both CopyFrom
''' methods, Identical and the value builders must list the same four fields. Each builder follows
''' one pattern: the id is written bare, strings are wrapped in single quotes with each embedded
''' quote doubled, and a comma goes before every value but the first.
''' </summary>
Public Class CCustomer_OptionsCatalog
    Public m_id As Int32
    Public m_opt_name As String
    Public m_opt_desc As String
    Public m_def_value As String
    ' ***********************************************************************************
    Sub New()
        ' Strings start empty rather than Nothing, so the Replace calls in the value builders can
        ' run on a fresh instance without throwing.
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CCustomer_OptionsCatalog)
        ' ByRef has no effect here because CopyFrom never reassigns T; passing Nothing throws a
        ' NullReferenceException on the first field read.
        CopyFrom(T)
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ' ***********************************************************************************
    Sub Reset()
        m_id = 0
        m_opt_name = ""
        m_opt_desc = ""
        m_def_value = ""
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CCustomer_OptionsCatalog)
        m_id = T.m_id
        m_opt_name = T.m_opt_name
        m_opt_desc = T.m_opt_desc
        m_def_value = T.m_def_value
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        ' Each column value is converted implicitly to the field's type, so a missing column
        ' throws, and so does a DBNull value; the row must supply all four columns, non-null.
        m_id = DR("id")
        m_opt_name = DR("opt_name")
        m_opt_desc = DR("opt_desc")
        m_def_value = DR("def_value")
    End Sub
    ' ***********************************************************************************
    Function Identical(ByRef T As CCustomer_OptionsCatalog) As Boolean
        ' Stops at the first differing field; VB string comparison treats Nothing and an empty
        ' string as equal.
        If m_id <> T.m_id Then Return False
        If m_opt_name <> T.m_opt_name Then Return False
        If m_opt_desc <> T.m_opt_desc Then Return False
        If m_def_value <> T.m_def_value Then Return False
        Return True
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' bIncludeID only decides whether the id leads the list; the three quoted strings always
        ' follow.
        If bIncludeID Then
            If SB.Length > 0 Then SB.Append(",")
            SB.AppendFormat("{0}", m_id)
        End If
        ' A comma is written only once something is already in the builder, so without the id the
        ' name comes first with no leading comma; for id 7, name O'Brien, empty description and
        ' default 1 the result is 7,'O''Brien','','1'.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' The builder is always empty here, so no comma is written; the result equals
        ' GET_SQL_VALUES(True).
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_DELETE() As String
        ' Writes the same four values as the insert and update builders, with the id first.
        Dim SB As New System.Text.StringBuilder(4096)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_opt_desc.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_def_value.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
End Class
