''' <summary>
''' Carries one account row (id, cid, center id, member code, account, password and
''' m_resp_member_code) as public fields, and converts it to and from DataRows and SQL value lists.
''' Instances start blank through Reset or are filled by one of the two CopyFrom overloads, and
''' Identical compares all seven fields. The four value builders differ only in which leading
''' numbers they emit: GET_SQL_VALUES puts the id first on request, the insert list leaves the id
''' out, the update list keeps it, and the delete list holds just the three numbers.
''' </summary>
Public Class CCustomer_PosRespAccounts
    Public m_id As Int32
    Public m_cid As Int32
    Public m_center_id As Int32
    Public m_member_code As String
    Public m_account As String
    Public m_password As String
    Public m_resp_member_code As String
    ' ***********************************************************************************
    Sub New()
        ' Numbers start at zero and strings at empty, so the quoting Replace calls never meet
        ' Nothing.
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CCustomer_PosRespAccounts)
        CopyFrom(T)
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ' ***********************************************************************************
    Sub Reset()
        m_id = 0
        m_cid = 0
        m_center_id = 0
        m_member_code = ""
        m_account = ""
        m_password = ""
        m_resp_member_code = ""
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CCustomer_PosRespAccounts)
        ' Strings are immutable, so sharing the references with T still leaves each object free to
        ' change its own fields.
        m_id = T.m_id
        m_cid = T.m_cid
        m_center_id = T.m_center_id
        m_member_code = T.m_member_code
        m_account = T.m_account
        m_password = T.m_password
        m_resp_member_code = T.m_resp_member_code
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        ' Converts each column implicitly; a missing column or a DBNull in any of the seven throws
        ' here, and the fields assigned before it stay overwritten.
        m_id = DR("id")
        m_cid = DR("cid")
        m_center_id = DR("center_id")
        m_member_code = DR("member_code")
        m_account = DR("account")
        m_password = DR("password")
        m_resp_member_code = DR("resp_member_code")
    End Sub
    ' ***********************************************************************************
    Function Identical(ByRef T As CCustomer_PosRespAccounts) As Boolean
        ' Every field counts, so two rows with the same id but different passwords are not
        ' identical.
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_center_id <> T.m_center_id Then Return False
        If m_member_code <> T.m_member_code Then Return False
        If m_account <> T.m_account Then Return False
        If m_password <> T.m_password Then Return False
        If m_resp_member_code <> T.m_resp_member_code Then Return False
        Return True
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' With id 3, cid 12, center 4, member code A1, account x, password p'w and resp member
        ' code B2, the output is 3,12,4,'A1','x','p''w','B2'; with bIncludeID False the leading 3
        ' and its comma are dropped.
        If bIncludeID Then
            If SB.Length > 0 Then SB.Append(",")
            SB.AppendFormat("{0}", m_id)
        End If
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_password.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_member_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' Starts from cid because the insert list has no id, which leaves six values.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_password.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_member_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' Gives the same seven values, in the same order, as GET_SQL_VALUES(True).
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_account.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_password.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_member_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' Only the three numbers are written, which for the example above is 3,12,4; no string
        ' field appears.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        Return SB.ToString
    End Function
    ' ***********************************************************************************
End Class
