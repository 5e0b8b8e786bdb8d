''' <summary>
''' Represents one response code row for a cid (code, description, a completes flag, a creation
''' stamp and its author) as public fields; the Serializable attribute lets instances pass through
''' .NET serialization. ToString shows the code and description, Reset gives defaults, and the two
''' CopyFrom overloads fill the fields from another instance or from a DataRow. The value builders
''' write the flag as 1 or 0 and quote strings with doubled single quotes. Only GET_SQL_VALUES goes
''' on to the creation stamp and author; the insert and update lists stop after the flag.
''' </summary>
<Serializable()> _
Public Class CCustomer_ResponseCodes
    Public m_id As Int32
    Public m_cid As Int32
    Public m_response_code As String
    Public m_description As String
    Public m_completes As Boolean
    Public m_created As Date
    Public m_created_by As String
    ' ***********************************************************************************
    Sub New()
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CCustomer_ResponseCodes)
        CopyFrom(T)
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ' ***********************************************************************************
    Public Overrides Function ToString() As String
        ' Gives the text shown for an instance, for example 05: Approved for code 05 and
        ' description Approved.
        Return String.Format("{0}: {1}", m_response_code, m_description)
    End Function
    ' ***********************************************************************************
    Sub Reset()
        m_id = 0
        m_cid = 0
        m_response_code = ""
        m_description = ""
        m_completes = False
        ' A blank instance carries this fixed date literal, which GET_SQL_VALUES writes out like
        ' any other timestamp.
        m_created = #01/01/1990#
        m_created_by = ""
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CCustomer_ResponseCodes)
        m_id = T.m_id
        m_cid = T.m_cid
        m_response_code = T.m_response_code
        m_description = T.m_description
        m_completes = T.m_completes
        m_created = T.m_created
        m_created_by = T.m_created_by
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        ' Each column converts implicitly: completes must hold a value that converts to Boolean,
        ' created one that converts to Date, and a DBNull in any column throws.
        m_id = DR("id")
        m_cid = DR("cid")
        m_response_code = DR("response_code")
        m_description = DR("description")
        m_completes = DR("completes")
        m_created = DR("created")
        m_created_by = DR("created_by")
    End Sub
    ' ***********************************************************************************
    Function Identical(ByRef T As CCustomer_ResponseCodes) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_response_code <> T.m_response_code Then Return False
        If m_description <> T.m_description Then Return False
        If m_completes <> T.m_completes Then Return False
        ' Dates compare exactly, so stamps that differ by a fraction of a second are not
        ' identical.
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        Return True
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' With id 4, cid 1, code 05, description It's ok, completes True and author ops, this
        ' builds 4,1,'05','It''s ok',1,'<stamp>','ops'; with bIncludeID False the leading 4 and
        ' its comma are dropped.
        If bIncludeID Then
            If SB.Length > 0 Then SB.Append(",")
            SB.AppendFormat("{0}", m_id)
        End If
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        ' IIf returns a boxed 1 or 0, so the flag reaches the SQL text as a number, not as True or
        ' False.
        SB.AppendFormat("{0}", IIf(m_completes, 1, 0))
        If SB.Length > 0 Then SB.Append(",")
        ' ISO 8601 date and time with seconds, e.g. 1990-01-01T00:00:00, the same in every
        ' culture.
        SB.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim SB As New System.Text.StringBuilder(4096)
        If SB.Length > 0 Then SB.Append(",")
        ' Four values, starting at cid and ending with the 1 or 0 flag; m_created and m_created_by
        ' are not written by this builder.
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", IIf(m_completes, 1, 0))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        If SB.Length > 0 Then SB.Append(",")
        ' Gives the same values as the insert list with the id in front, again ending at the flag.
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", IIf(m_completes, 1, 0))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' Only the id, cid and quoted response code are written, which for the example above is
        ' 4,1,'05'.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
End Class
