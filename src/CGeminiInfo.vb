''' <summary>
''' Parses a "host" or "host:port" entry, with port 80 when no colon follows a non-empty host, then
''' resolves the host through DNS into a list of address strings. A non-numeric port throws from the
''' constructor, while a DNS failure is caught and leaves m_IPAddress as Nothing rather than an
''' empty list.
''' </summary>
<Serializable()> Public Class CGeminiInfo
	Public m_szHostname As String
	Public m_nPort As Integer
	Public m_IPAddress As ArrayList
	Public m_bActive As Boolean

	Public Sub New(ByVal szEntryData As String, ByVal bActive As Boolean)
		Dim nFirstColon As Integer
		Dim ipAddy As System.Net.IPAddress
		Dim ipHostEntry As System.Net.IPHostEntry

		m_IPAddress = Nothing
		m_bActive = False

		nFirstColon = szEntryData.IndexOf(":"c)
		ipHostEntry = Nothing
		If nFirstColon > 0 Then
			m_szHostname = szEntryData.Substring(0, nFirstColon)
			m_nPort = Integer.Parse(szEntryData.Substring(nFirstColon + 1))
		Else
			m_szHostname = szEntryData
			m_nPort = 80
		End If
		m_bActive = bActive

		Try
			ipHostEntry = System.Net.Dns.GetHostByName(m_szHostname)
			m_IPAddress = New ArrayList()
			For Each ipAddy In ipHostEntry.AddressList
				m_IPAddress.Add(ipAddy.ToString)
			Next
		Catch ex As Exception
			If m_IPAddress IsNot Nothing Then m_IPAddress.Clear()
			m_IPAddress = Nothing
		End Try

	End Sub
End Class
