' Holds one ticket-column definition (row id, column number, description, label, field name, type
' code and default flag) and moves it between a DataRow, another instance and a comma-separated
' list of SQL literals. An instance is filled empty by Reset, from explicit values, or by CopyFrom
' from another instance or a DataRow whose column names match the fields. The read-only properties
' expose the field, label and flag, and ColumnType maps the short type code onto TicketColumnType.
' Identical compares every field, and the GET_SQL_VALUES builders emit the fields in declaration
' order.
Imports System.Data
Imports System.Data.SQLClient
Imports System.Web.Mail
Imports System.Management
Imports System.Text
Imports System.ComponentModel
Imports System.Security.Cryptography
<Serializable()>Public Class CTM_Ticket_Columns
    Public m_id As Integer
    Public m_col_number As Integer
    Public m_col_description As String
    Public m_col_label As String
    Public m_col_field As String
    Public m_col_type As String
    Public m_col_default As Boolean

    ''' <summary>
    ''' Each member has an explicit number, so reordering the members does not change the integer
    ''' that a stored or cast value maps to.
    ''' </summary>
    Enum TicketColumnType
        Type_String = 0
        Type_DateTime = 1
        Type_Bit = 2
        Type_Integer = 3
    End Enum

    Public ReadOnly Property ColumnType() As TicketColumnType
        Get
            ' Codes are matched exactly, and any code not listed, including the empty string left
            ' by Reset, falls back to Type_String; for example "DS" gives Type_DateTime and "X"
            ' gives Type_String.
            Select Case m_col_type
                Case "DL", "DS", "D"
                    Return TicketColumnType.Type_DateTime
                Case "S"
                    Return TicketColumnType.Type_String
                Case "B"
                    Return TicketColumnType.Type_Bit
                Case "I"
                    Return TicketColumnType.Type_Integer
                Case Else
                    Return TicketColumnType.Type_String
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the field name, not the label; display text comes from ColumnLabel or ToString.
    ''' </summary>
    Public ReadOnly Property ColumnName() As String
        Get
            Return m_col_field
        End Get
    End Property

    Public ReadOnly Property IsDefault() As Boolean
        Get
            Return m_col_default
        End Get
    End Property

    Public ReadOnly Property ColumnLabel() As String
        Get
            Return m_col_label
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_col_description
    End Function

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Builds a definition not yet tied to a row: m_id is set to 0 and m_col_default to False,
    ''' whatever the arguments are.
    ''' </summary>
    Public Sub New(ByVal nColumnNumber As Integer, ByVal szDescription As String, ByVal szLabel As String, ByVal szField As String, ByVal szType As String)

        m_col_default = False
        m_col_description = szDescription
        m_col_field = szField
        m_col_label = szLabel
        m_col_number = nColumnNumber
        m_col_type = szType
        m_id = 0
    End Sub

    Public Sub New(ByRef T As CTM_Ticket_Columns)
        CopyFrom(T)
    End Sub


    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    ''' <summary>
    ''' Strings become "" rather than Nothing, so the Replace calls in the SQL builders work on a
    ''' fresh instance.
    ''' </summary>
    Public Sub Reset()

        m_id = 0
        m_col_number = 0
        m_col_description = ""
        m_col_label = ""
        m_col_field = ""
        m_col_type = ""
        m_col_default = False

    End Sub

    Public Sub CopyFrom(ByRef T As CTM_Ticket_Columns)

        m_id = T.m_id
        m_col_number = T.m_col_number
        m_col_description = T.m_col_description
        m_col_label = T.m_col_label
        m_col_field = T.m_col_field
        m_col_type = T.m_col_type
        m_col_default = T.m_col_default

    End Sub

    ''' <summary>
    ''' Each value is converted implicitly to its field's type, so the row needs every named column
    ''' without DBNull. A missing column or a failed conversion throws after the earlier fields have
    ''' already been overwritten.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)

        m_id = DR("id")
        m_col_number = DR("col_number")
        m_col_description = DR("col_description")
        m_col_label = DR("col_label")
        m_col_field = DR("col_field")
        m_col_type = DR("col_type")
        m_col_default = DR("col_default")

    End Sub


    ''' <summary>
    ''' Stops at the first differing field and includes m_id, so two definitions with the same
    ''' content but different ids are not identical.
    ''' </summary>
    Public Function Identical(ByRef T As CTM_Ticket_Columns) As Boolean

        If (m_id <> T.m_id) Then Return False
        If (m_col_number <> T.m_col_number) Then Return False
        If (m_col_description <> T.m_col_description) Then Return False
        If (m_col_label <> T.m_col_label) Then Return False
        If (m_col_field <> T.m_col_field) Then Return False
        If (m_col_type <> T.m_col_type) Then Return False
        If (m_col_default <> T.m_col_default) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Numbers are written bare, strings in single quotes with embedded quotes doubled, and the
    ''' flag as 1 or 0. The length check keeps a comma off the front, so with bIncludeID False the
    ''' list starts at col_number. For example, col_number 3, description Owner's note, label Due,
    ''' field due_date, type DL and default True give 3,'Owner''s note','Due','due_date','DL',1.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim sb As StringBuilder = New StringBuilder(4096)

        If (bIncludeID) Then
            If (sb.Length > 0) Then sb.Append(",")
            sb.AppendFormat("{0}", m_id)
        End If
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_col_number)
        If (sb.Length > 0) Then sb.Append(",")
        ' Every string field must be non-Nothing here because Replace is called on it; the
        ' explicit-value constructor stores its arguments as given.
        sb.AppendFormat("'{0}'", m_col_description.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_label.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_field.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_type.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", IIf(m_col_default, 1, 0))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Always leads with m_id and otherwise emits the same text as GET_SQL_VALUES(True), because
    ''' the first length check finds the buffer empty.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_col_number)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_description.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_label.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_field.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_type.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", IIf(m_col_default, 1, 0))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Produces the same text as GET_SQL_VALUES_FOR_INSERT, so a change to the field list has to be
    ''' made in all four builders to keep them in step.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_col_number)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_description.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_label.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_field.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_type.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", IIf(m_col_default, 1, 0))

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Also emits every field with the id first, not the id alone.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim sb As StringBuilder = New StringBuilder(4096)


        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_id)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", m_col_number)
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_description.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_label.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_field.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("'{0}'", m_col_type.Replace("'", "''"))
        If (sb.Length > 0) Then sb.Append(",")
        sb.AppendFormat("{0}", IIf(m_col_default, 1, 0))

        Return sb.ToString()

    End Function

End Class
