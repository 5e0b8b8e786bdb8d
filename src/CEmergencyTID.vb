Option Strict On

''' <summary>
''' Tracks two separate emergency streams, IR and AL, each with a call count and the highest ticket
''' id seen, kept apart for even and odd ids. The *_LAST fields are snapshots of those maxima;
''' HasNewEmergency* compares against them, so a new id counts as new only until ResetLast is
''' called. Counts keep adding up until ResetCount is called.
''' </summary>
Public Class CEmergencyTID
	Private m_nEmer_IR_COUNT As Integer

	Private m_nEmer_IR_TID_MAX_EVEN As Integer
	Private m_nEmer_IR_TID_MAX_ODD As Integer

	Private m_nEmer_IR_TID_MAX_EVEN_LAST As Integer
	Private m_nEmer_IR_TID_MAX_ODD_LAST As Integer

	Private m_nEmer_AL_COUNT As Integer

	Private m_nEmer_AL_TID_MAX_EVEN As Integer
	Private m_nEmer_AL_TID_MAX_ODD As Integer

	Private m_nEmer_AL_TID_MAX_EVEN_LAST As Integer
	Private m_nEmer_AL_TID_MAX_ODD_LAST As Integer

	Public Sub New()
		m_nEmer_IR_COUNT = 0

		m_nEmer_IR_TID_MAX_EVEN = 0
		m_nEmer_IR_TID_MAX_ODD = 0

		m_nEmer_IR_TID_MAX_EVEN_LAST = 0
		m_nEmer_IR_TID_MAX_ODD_LAST = 0

		m_nEmer_AL_COUNT = 0

		m_nEmer_AL_TID_MAX_EVEN = 0
		m_nEmer_AL_TID_MAX_ODD = 0

		m_nEmer_AL_TID_MAX_EVEN_LAST = 0
		m_nEmer_AL_TID_MAX_ODD_LAST = 0
	End Sub

	''' <summary>
	''' Every call adds to the count, even for a repeated or lower id; True only when nTID raises
	''' the maximum of its parity. Example: even maximum 100, nTID 98 gives False; nTID 101 with odd
	''' maximum 0 gives True. Ids of 0 or below never raise a maximum, since both start at 0.
	''' </summary>
	Public Function UpdateTID_IR(ByVal nTID As Integer) As Boolean
		Dim bRet As Boolean
		bRet = False
		m_nEmer_IR_COUNT += 1
		If nTID Mod 2 = 0 Then ' TID is EVEN
			If nTID > m_nEmer_IR_TID_MAX_EVEN Then
				m_nEmer_IR_TID_MAX_EVEN = nTID
				bRet = True
			End If
		Else ' TID is ODD
			If nTID > m_nEmer_IR_TID_MAX_ODD Then
				m_nEmer_IR_TID_MAX_ODD = nTID
				bRet = True
			End If
		End If
		Return bRet
	End Function

	''' <summary>
	''' Same rules as UpdateTID_IR, applied to the AL fields.
	''' </summary>
	Public Function UpdateTID_AL(ByVal nTID As Integer) As Boolean
		Dim bRet As Boolean
		bRet = False
		m_nEmer_AL_COUNT += 1
		If nTID Mod 2 = 0 Then ' TID is EVEN
			If nTID > m_nEmer_AL_TID_MAX_EVEN Then
				m_nEmer_AL_TID_MAX_EVEN = nTID
				bRet = True
			End If
		Else ' TID is ODD
			If nTID > m_nEmer_AL_TID_MAX_ODD Then
				m_nEmer_AL_TID_MAX_ODD = nTID
				bRet = True
			End If
		End If
		Return bRet
	End Function

	''' <summary>
	''' Clears only the count; maxima and snapshots stay, so HasNewEmergencyInIR is not affected.
	''' </summary>
	Public Sub ResetCount_IR()
		m_nEmer_IR_COUNT = 0
	End Sub

	Public Sub ResetCount_AL()
		m_nEmer_AL_COUNT = 0
	End Sub

	''' <summary>
	''' After this, HasNewEmergencyInIR is False until a higher even or odd id arrives.
	''' </summary>
	Public Sub ResetLast_IR()
		m_nEmer_IR_TID_MAX_EVEN_LAST = m_nEmer_IR_TID_MAX_EVEN
		m_nEmer_IR_TID_MAX_ODD_LAST = m_nEmer_IR_TID_MAX_ODD
	End Sub

	Public Sub ResetLast_AL()
		m_nEmer_AL_TID_MAX_EVEN_LAST = m_nEmer_AL_TID_MAX_EVEN
		m_nEmer_AL_TID_MAX_ODD_LAST = m_nEmer_AL_TID_MAX_ODD
	End Sub

	''' <summary>
	''' Or evaluates both sides; neither has side effects, so the result is the same as OrElse.
	''' </summary>
	Public Function HasEmergency() As Boolean
		Return HasEmergency_IR() Or HasEmergency_AL()
	End Function

	Public Function HasEmergency_IR() As Boolean
		Return (m_nEmer_IR_COUNT > 0)
	End Function

	Public Function HasEmergency_AL() As Boolean
		Return (m_nEmer_AL_COUNT > 0)
	End Function

	Public Function HasNewEmergency() As Boolean
		Return HasNewEmergencyInIR() Or HasNewEmergencyInAL()
	End Function

	''' <summary>
	''' Example: even maximum 200 with snapshot 200, odd maximum 151 with snapshot 149, gives True
	''' through the odd check.
	''' </summary>
	Public Function HasNewEmergencyInIR() As Boolean
		If m_nEmer_IR_TID_MAX_EVEN > m_nEmer_IR_TID_MAX_EVEN_LAST Then Return True
		If m_nEmer_IR_TID_MAX_ODD > m_nEmer_IR_TID_MAX_ODD_LAST Then Return True
		Return False
	End Function

	Public Function HasNewEmergencyInAL() As Boolean
		If m_nEmer_AL_TID_MAX_EVEN > m_nEmer_AL_TID_MAX_EVEN_LAST Then Return True
		If m_nEmer_AL_TID_MAX_ODD > m_nEmer_AL_TID_MAX_ODD_LAST Then Return True
		Return False
	End Function

End Class

''' <summary>
''' Plays the configured emergency sound when OnAlert is called, at most once every 10 seconds, and
''' only while Enabled is True and the ALERT_EMER_ENABLED user option is "1".
''' </summary>
Public Class CEmergencyAlert
	Private m_AppData As AppData
	Private m_bEnabled As Boolean
	Private m_timeLastAlertSounded As DateTime

	Public Property Enabled() As Boolean
		Get
			Return m_bEnabled
		End Get
		Set(ByVal Value As Boolean)
			' Switching from False to True moves the last-played time back to a fixed past time,
			' so the next OnAlert plays at once instead of waiting out the interval.
			If m_bEnabled = False And Value = True Then
				m_timeLastAlertSounded = New DateTime(2000, 1, 1, 0, 0, 0, 0)
			End If
			m_bEnabled = Value
		End Set
	End Property

	Public Sub New(ByRef theAppData As AppData)
		m_AppData = Nothing
		m_bEnabled = False
		m_timeLastAlertSounded = New DateTime(2000, 1, 1, 0, 0, 0, 0)
		m_AppData = theAppData
	End Sub

	Public Sub OnAlert()
		Dim tsElapsed As TimeSpan
		Dim szAlertUserWAV As String
		Dim szAlertSound As String

		If m_bEnabled = False Then Exit Sub
		If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_ENABLED) <> "1" Then Exit Sub

		' Play only every x seconds
		tsElapsed = DateTime.Now.Subtract(m_timeLastAlertSounded)
		' Example: last played 4 seconds ago, so the call is skipped; at 10 seconds or more it
		' plays. A skipped call does not restart the interval.
		If tsElapsed.TotalSeconds < 10 Then Exit Sub

		' Play the Alert!
		szAlertSound = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_SOUND)
		' "SYS:0" to "SYS:3" each pick a bundled wave resource, and "USER" plays the user's file
		' when it exists. Any other value, or a missing user file, falls back to the first
		' resource.
		If szAlertSound = "SYS:0" Then
			Sound.PlayWaveResource("WebTMS_WAV_00_EMERGENCY.wav", True)
		ElseIf szAlertSound = "SYS:1" Then
			Sound.PlayWaveResource("WebTMS_WAV_01_FOG_HORN.wav", True)
		ElseIf szAlertSound = "SYS:2" Then
			Sound.PlayWaveResource("WebTMS_WAV_02_BUZZER.wav", True)
		ElseIf szAlertSound = "SYS:3" Then
			Sound.PlayWaveResource("WebTMS_WAV_03_FROGGER.wav", True)
		ElseIf szAlertSound = "USER" Then
			szAlertUserWAV = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_USER_WAV)
			If szAlertUserWAV.Length > 0 AndAlso IO.File.Exists(szAlertUserWAV) Then
				Sound.PlayWaveFile(szAlertUserWAV, True)
			Else
				Sound.PlayWaveResource("WebTMS_WAV_00_EMERGENCY.wav", True)
			End If
		Else
			Sound.PlayWaveResource("WebTMS_WAV_00_EMERGENCY.wav", True)
		End If

		' Update Last Play Time
		m_timeLastAlertSounded = Now
	End Sub

End Class
