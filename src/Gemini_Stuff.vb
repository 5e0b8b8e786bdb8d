' Holds two serializable record types. CCustomer_ResponseTranslation copies one data row into
' public fields. CGeminiStatus tracks whether one host:port endpoint is reachable: a caller polls
' IsTimeToCheck, probes the endpoint itself, reports the result with UPDATE_ONLINE, then reads
' IsOnline. IsOnline turns true again only after two consecutive online reports. Members that read
' or change the status fields lock on the instance, so one object can be shared between threads.
Option Strict On
Option Explicit On 
Imports System.Data.SqlClient
<Serializable()> _
Public Class CCustomer_ResponseTranslation
  Public m_center_id As Integer
  Public m_resp_code As String
  Public m_pos_resp_code As String
  Public m_completes As Boolean
  Public m_contacted_field_required As Boolean
  Public m_description As String
  Public Sub New(ByVal DR As DataRow)
    m_center_id = CInt(DR("center_id"))
    m_resp_code = CStr(DR("resp_code"))
    m_pos_resp_code = CStr(DR("pos_resp_code"))
    m_completes = CBool(DR("completes"))
    m_contacted_field_required = CBool(DR("contacted_field_required"))
    m_description = CStr(DR("description"))
  End Sub
  ''' <summary>
  ''' Joins center id and response code with a colon, so center 7 with code "AB" gives "7:AB" and
  ''' equal pairs give equal keys.
  ''' </summary>
  Public Function HashKey() As String
    Return m_center_id.ToString & ":" & m_resp_code
  End Function
End Class
<Serializable()> _
Public Class CGeminiStatus
  Private m_szIP As String
  Private m_nPort As Integer
  Private m_bONLINE As Boolean
  Private m_bONLINE_VALIDATED As Boolean
  Private m_nONLINE_COUNTER As Integer
  Private m_szHostname As String
  Private m_LastTimeOnline As DateTime = New DateTime
  Private m_LastTimeStatusUpdated As DateTime = New DateTime
  Private m_nTimeWait_When_ONLINE As Integer
  Private m_nTimeWait_When_OFFLINE As Integer
  Public Sub New(ByVal szIP_PORT As String, ByVal nTimeWait_ONLINE As Integer, ByVal nTimeWait_OFFLINE As Integer)
    If szIP_PORT.IndexOf(":") > 0 Then
      Dim szTokens() As String = szIP_PORT.Split(":".ToCharArray())
      m_szIP = szTokens(0)
      m_nPort = Integer.Parse(szTokens(1))
    Else
      m_szIP = szIP_PORT
      m_nPort = 80
    End If
    ' Starts online and validated, so IsOnline is true before the first probe. Both waits start at
    ' 5 seconds until the SetWaitTime methods change them.
    m_bONLINE = True
    m_bONLINE_VALIDATED = True
    m_nONLINE_COUNTER = 3
    m_szHostname = m_szIP
    ' DateTime.MinValue timestamps make the first IsTimeToCheck call return true.
    m_LastTimeOnline = New DateTime
    m_LastTimeStatusUpdated = New DateTime
    m_nTimeWait_When_ONLINE = 5
    m_nTimeWait_When_OFFLINE = 5
  End Sub
  ''' <summary>
  ''' Values below 1 are ignored and the previous wait is kept.
  ''' </summary>
  Public Sub SetWaitTime_ONLINE(ByVal nSec As Int32)
    If nSec >= 1 Then
      SyncLock Me
        m_nTimeWait_When_ONLINE = nSec
      End SyncLock
    End If
  End Sub
  Public Sub SetWaitTime_OFFLINE(ByVal nSec As Int32)
    If nSec >= 1 Then
      SyncLock Me
        m_nTimeWait_When_OFFLINE = nSec
      End SyncLock
    End If
  End Sub
  Public Function Hostname() As String
    Hostname = String.Empty
    SyncLock Me
      Hostname = m_szHostname
    End SyncLock
  End Function
  Public Sub SetHostname(ByVal szHostname As String)
    SyncLock Me
      m_szHostname = szHostname
    End SyncLock
  End Sub
  Public Function IsOnline() As Boolean
    IsOnline = False
    SyncLock Me
      IsOnline = m_bONLINE_VALIDATED
    End SyncLock
  End Function
  ''' <summary>
  ''' Takes no lock of its own. It is only called from UPDATE_ONLINE inside that method's SyncLock.
  ''' </summary>
  Private Sub SetOnlineStatus(ByVal bONLINE As Boolean)
    m_bONLINE = bONLINE
    m_LastTimeStatusUpdated = Now
    If bONLINE Then
      m_LastTimeOnline = Now
    End If
  End Sub
  ''' <summary>
  ''' Uses the online wait when online is confirmed. Uses a fixed 2 seconds while an online report
  ''' awaits confirmation. Uses the offline wait when offline.
  ''' </summary>
  Public Function IsTimeToCheck() As Boolean
    Dim bIs As Boolean = False
    SyncLock Me
      If m_bONLINE Then
        If m_bONLINE_VALIDATED Then
          If Now.Subtract(m_LastTimeStatusUpdated).TotalSeconds >= m_nTimeWait_When_ONLINE Then
            bIs = True
          End If
        Else
          If Now.Subtract(m_LastTimeStatusUpdated).TotalSeconds >= 2 Then
            bIs = True
          End If
        End If
      Else
        If Now.Subtract(m_LastTimeStatusUpdated).TotalSeconds >= m_nTimeWait_When_OFFLINE Then
          bIs = True
        End If
      End If
    End SyncLock
    Return bIs
  End Function
  Public Function LastTimeOnline() As DateTime
    LastTimeOnline = New DateTime()
    SyncLock Me
      LastTimeOnline = m_LastTimeOnline
    End SyncLock
  End Function
  Public ReadOnly Property IP() As String
    Get
      Return m_szIP
    End Get
  End Property
  Public ReadOnly Property PORT() As Integer
    Get
      Return m_nPort
    End Get
  End Property
  ''' <summary>
  ''' A change in the reported state clears validation and restarts the counter. Validation returns
  ''' only when the host is online with a count of 2. Trace from the initial state: False makes the
  ''' counter 0 then 1, and IsOnline is false at once. True resets the counter to 0 then 1, and
  ''' IsOnline is still false. A second True reaches 2, and IsOnline becomes true.
  ''' </summary>
  Public Sub UPDATE_ONLINE(ByVal bOnlineNow As Boolean)
    SyncLock Me
      If bOnlineNow Then
        If m_bONLINE = False Then
          m_nONLINE_COUNTER = 0
          m_bONLINE_VALIDATED = False
        End If
        Call SetOnlineStatus(True)
        m_nONLINE_COUNTER = m_nONLINE_COUNTER + 1
      Else
        If m_bONLINE Then
          m_nONLINE_COUNTER = 0
          m_bONLINE_VALIDATED = False
        End If
        Call SetOnlineStatus(False)
        m_nONLINE_COUNTER = m_nONLINE_COUNTER + 1
      End If

      If m_bONLINE_VALIDATED = False Then
        If m_bONLINE And m_nONLINE_COUNTER >= 2 Then
          m_bONLINE_VALIDATED = True
        End If
      End If
    End SyncLock
  End Sub
End Class
