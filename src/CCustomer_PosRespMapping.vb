''' <summary>
''' Holds one row linking m_resp_code to m_pos_resp_code under a cid and center id, and moves it
''' between DataRows, copies and SQL value lists. Reset and the two CopyFrom overloads each set all
''' five fields, and Identical checks every one of them. All the value builders follow one order
''' (id, cid, center, m_resp_code, m_pos_resp_code), and each drops a different part of it: the
''' insert list drops the id, and the delete list drops the trailing m_pos_resp_code.
''' </summary>
Public Class CCustomer_PosRespMapping
    Public m_id As Int32
    Public m_cid As Int32
    Public m_center_id As Int32
    Public m_resp_code As String
    Public m_pos_resp_code As String
    ' ***********************************************************************************
    Sub New()
        ' Gives both strings a non-null starting value, which the Replace calls in the builders
        ' rely on.
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CCustomer_PosRespMapping)
        CopyFrom(T)
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef DR As DataRow)
        ' Fills from a DataRow whose id, cid, center_id, resp_code and pos_resp_code columns must
        ' all be present and non-null, or the implicit conversion throws.
        CopyFrom(DR)
    End Sub
    ' ***********************************************************************************
    Sub Reset()
        m_id = 0
        m_cid = 0
        m_center_id = 0
        m_resp_code = ""
        m_pos_resp_code = ""
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CCustomer_PosRespMapping)
        m_id = T.m_id
        m_cid = T.m_cid
        m_center_id = T.m_center_id
        m_resp_code = T.m_resp_code
        m_pos_resp_code = T.m_pos_resp_code
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_center_id = DR("center_id")
        m_resp_code = DR("resp_code")
        m_pos_resp_code = DR("pos_resp_code")
    End Sub
    ' ***********************************************************************************
    Function Identical(ByRef T As CCustomer_PosRespMapping) As Boolean
        ' Returns True only when all five fields match, the id included; strings compare by VB
        ' rules, so Nothing equals an empty string.
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_center_id <> T.m_center_id Then Return False
        If m_resp_code <> T.m_resp_code Then Return False
        If m_pos_resp_code <> T.m_pos_resp_code Then Return False
        Return True
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' For id 9, cid 2, center 5, resp code 05 and pos resp code A'1, this gives
        ' 9,2,5,'05','A''1' when bIncludeID is True and 2,5,'05','A''1' when it is False.
        If bIncludeID Then
            If SB.Length > 0 Then SB.Append(",")
            SB.AppendFormat("{0}", m_id)
        End If
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_pos_resp_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' The insert output equals GET_SQL_VALUES(False): four values, starting at cid.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_pos_resp_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' The update output equals GET_SQL_VALUES(True), with all five values.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_code.Replace("'", "''"))
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_pos_resp_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
    Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim SB As New System.Text.StringBuilder(4096)
        ' Keeps id, cid, center and the quoted m_resp_code but leaves out m_pos_resp_code; for the
        ' example above that is 9,2,5,'05'.
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_cid)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("{0}", m_center_id)
        If SB.Length > 0 Then SB.Append(",")
        SB.AppendFormat("'{0}'", m_resp_code.Replace("'", "''"))
        Return SB.ToString
    End Function
    ' ***********************************************************************************
End Class
