''' <summary>
''' Holds a place as three strings, st, co and place, loaded from a DataRow or copied from another
''' instance, and shown in lists by its place text through ToString.
''' </summary>
<Serializable()> _
 Public Class CPlaces
#Region "Members"
	Public m_st As String
	Public m_co As String
	Public m_place As String
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CPlaces)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_st = ""
		m_co = ""
		m_place = ""
	End Sub

	Public Overrides Function ToString() As String
		Return m_place
	End Function

	Public Sub CopyFrom(ByRef T As CPlaces)
		m_st = T.m_st
		m_co = T.m_co
		m_place = T.m_place
	End Sub

	''' <summary>
	''' A DBNull in any of the three columns becomes an empty string, so after loading from a row no
	''' field is Nothing.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		If IsDBNull(DR("st")) Then
			m_st = ""
		Else
			m_st = DR("st")
		End If
		If IsDBNull(DR("co")) Then
			m_co = ""
		Else
			m_co = DR("co")
		End If
		If IsDBNull(DR("place")) Then
			m_place = ""
		Else
			m_place = DR("place")
		End If
	End Sub

	Public Function Identical(ByRef T As CPlaces) As Boolean
		If m_st <> T.m_st Then Return False
		If m_co <> T.m_co Then Return False
		If m_place <> T.m_place Then Return False
		Return True
	End Function
#End Region
End Class
