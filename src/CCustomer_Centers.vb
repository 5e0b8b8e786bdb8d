' Links a customer to a center and records two per-center feature flags, and also carries the
' center's name, abbreviation and state for display. Rows load from a DataRow and can be reset,
' copied and compared. The SQL value methods write out only the five link fields, with each flag
' rendered as 1 or 0. Because Identical also looks only at those five, the three descriptive
' strings never affect equality or persistence.
Imports System.Data
Imports System.Text
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports Microsoft.Win32

<Serializable()> _
Public Class CCustomer_Centers

Public m_id As Integer
Public m_cid As Integer
Public m_center_id As Integer
Public m_uses_posresp As Boolean
Public m_uses_mapping As Boolean

''' <summary>
''' Read from the row and shown through ToString, but left out of Identical and of every SQL value
''' list.
''' </summary>
Public m_center_name As String
Public m_center_abbrev As String
Public m_state As String

Public Sub New()
  Reset()
End Sub

Public Sub New(ByRef T As CCustomer_Centers)
  CopyFrom(T)
End Sub

Public Sub New(ByRef DR As DataRow)
  CopyFrom(DR)
End Sub

''' <summary>
''' Shows the abbreviation, which is empty after Reset, so such an item is shown as blank text.
''' </summary>
Public Overrides Function ToString() As String
  Return m_center_abbrev
End Function


Public Sub Reset()
  m_id = 0
  m_cid = 0
  m_center_id = 0
  m_uses_posresp = False
  m_uses_mapping = False
  m_center_name = String.Empty
  m_center_abbrev = String.Empty
  m_state = String.Empty
End Sub

Public Sub CopyFrom(ByRef T As CCustomer_Centers)
  m_id = T.m_id
  m_cid = T.m_cid
  m_center_id = T.m_center_id
  m_uses_posresp = T.m_uses_posresp
  m_uses_mapping = T.m_uses_mapping
  m_center_name = T.m_center_name
  m_center_abbrev = T.m_center_abbrev
  m_state = T.m_state
End Sub

Public Sub CopyFrom(ByRef DR As DataRow)
  m_id = DR("id")
  m_cid = DR("cid")
  m_center_id = DR("center_id")
  m_uses_posresp = DR("uses_posresp")
  m_uses_mapping = DR("uses_mapping")
  m_center_name = DR("center_name")
  m_center_abbrev = DR("center_abbrev")
  m_state = DR("state")
End Sub

''' <summary>
''' Two links that differ only in center name, abbreviation or state are reported as identical,
''' because only the persisted fields are compared.
''' </summary>
Public Function Identical(ByRef T As CCustomer_Centers) As Boolean
  If m_id <> T.m_id Then Return False
  If m_cid <> T.m_cid Then Return False
  If m_center_id <> T.m_center_id Then Return False
  If m_uses_posresp <> T.m_uses_posresp Then Return False
  If m_uses_mapping <> T.m_uses_mapping Then Return False
  Return True
End Function

''' <summary>
''' Emits cid, center_id and the two flags as 1 or 0, with m_id in front when bIncludeID is True.
''' For example, cid 3, center 9, posresp True and mapping False give 3,9,1,0.
''' </summary>
Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
  Dim sValues As New StringBuilder(4096)
  If bIncludeID = True Then
    If sValues.Length > 0 Then sValues.Append(",")
    sValues.AppendFormat("{0}", m_id)
  End If
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_cid)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_center_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_posresp, 1, 0))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_mapping, 1, 0))
  Return sValues.ToString()
End Function

''' <summary>
''' Same as GET_SQL_VALUES(False): m_id is left out. The update list puts m_id first, and the delete
''' list ends at center_id with no flags.
''' </summary>
Function GET_SQL_VALUES_FOR_INSERT() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_cid)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_center_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_posresp, 1, 0))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_mapping, 1, 0))
  Return sValues.ToString()
End Function
Function GET_SQL_VALUES_FOR_UPDATE() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_cid)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_center_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_posresp, 1, 0))
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", IIf(m_uses_mapping, 1, 0))
  Return sValues.ToString()
End Function
Function GET_SQL_VALUES_FOR_DELETE() As String
  Dim sValues As New StringBuilder(4096)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_id)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_cid)
  If sValues.Length > 0 Then sValues.Append(",")
  sValues.AppendFormat("{0}", m_center_id)
  Return sValues.ToString()
End Function

End Class
