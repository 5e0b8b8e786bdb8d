' Holds one county lookup row and formats it for display and for SQL value lists. Rows load from a
' DataRow with the county name uppercased, and can be reset, copied and compared field by field.
' FIPS joins the m_st and m_co strings. The SQL methods write m_st, m_co and m_county, with m_id
' added in every list except GET_SQL_VALUES(False). m_state appears only in ToString and
' Identical, never in a value list.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Text
Imports System.Security.Cryptography
Imports System.Xml.Serialization

<Serializable()> _
Public Class CCounties

Public m_id As Integer
Public m_st As String
Public m_co As String
Public m_state As String
Public m_county As String

Public Sub New()
  Reset()
End Sub

Public Sub New(ByRef T As CCounties)
  CopyFrom(T)
End Sub

Public Sub New(ByRef DR As DataRow)
  CopyFrom(DR)
End Sub

Public Overrides Function ToString() As String
  ' m_state must not be Nothing, because .Length would throw. Reset and CopyFrom keep it a string.
  ' For example, county ADAMS with state OH gives "ADAMS, OH", and an empty state gives just
  ' "ADAMS".
  If m_state.Length > 0 Then
    Return String.Format("{0}, {1}", m_county, m_state)
  Else
    Return m_county
  End If
End Function

''' <summary>
''' Plain concatenation with no separator or padding: "ab" and "cd" give "abcd". Any leading zeros
''' survive because both parts are strings.
''' </summary>
Public ReadOnly Property FIPS() As String
  Get
    Return m_st & m_co
  End Get
End Property

Public Sub Reset()
  m_id = 0
  m_st = ""
  m_co = ""
  m_state = ""
  m_county = ""
End Sub

Public Sub CopyFrom(ByRef T As CCounties)
  m_id = T.m_id
  m_st = T.m_st
  m_co = T.m_co
  m_state = T.m_state
  m_county = T.m_county
End Sub

Public Sub CopyFrom(ByRef DR As DataRow)
  m_id = DR("id")
  m_st = DR("st")
  m_co = DR("co")
  m_state = DR("state")
  ' Only the county is uppercased. Identical compares case-sensitively, so an object loaded from a
  ' row and one built by hand with mixed case are not identical.
  m_county = CStr(DR("county")).ToUpper
End Sub

Public Function Identical(ByRef T As CCounties) As Boolean
  If m_id <> T.m_id Then Return False
  If m_st <> T.m_st Then Return False
  If m_co <> T.m_co Then Return False
  If m_state <> T.m_state Then Return False
  If m_county <> T.m_county Then Return False
  Return True
End Function

''' <summary>
''' With bIncludeID False the list is just 'st','co','county'. m_id comes first only when requested.
''' </summary>
Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
  Dim sValues As New StringBuilder(4096)
  If bIncludeID = True Then
    If sValues.Length > 0 Then sValues.Append(",")
    sValues.AppendFormat("{0}", m_id)
  End If
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_st.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_co.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
  Return sValues.ToString()
End Function

''' <summary>
''' The insert, update and delete lists are all the same four values in the same order: m_id, then
''' the quoted m_st, m_co and m_county.
''' </summary>
Function GET_SQL_VALUES_FOR_INSERT() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_st.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_co.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
  Return sValues.ToString()
End Function
Function GET_SQL_VALUES_FOR_UPDATE() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_st.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_co.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
  Return sValues.ToString()
End Function
Function GET_SQL_VALUES_FOR_DELETE() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_st.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_co.Replace("'", "''"))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
  Return sValues.ToString()
End Function

End Class
