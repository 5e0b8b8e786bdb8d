''' <summary>
''' Tracks the progress of a transfer of known length and reports its rate, fraction done, and
''' elapsed and remaining time. The clock starts when the object is created; the caller passes the
''' total length, adds each chunk through AddToPosition and calls SetFinished at the end. Finished
''' state is detected by m_timeEnded differing from its default value, and once finished the rate
''' and the remaining time both report zero.
''' </summary>
Public Class TransferRateCalculator
    Public m_timeStarted As Date = Now
    Public m_timeEnded As Date = Nothing
    Public m_nPosition As Double = 0 'position
    Public m_nLength As Double 'len

    Public Sub New(ByVal nLength As Double)
        m_nLength = nLength
    End Sub

    Public Sub SetFinished()
        m_timeEnded = Now
    End Sub

    Public Sub AddToPosition(ByVal n As Long)
        m_nPosition = m_nPosition + n
    End Sub

    Public Function GetCurrentRate() As Double
        If Me.IsFinished Then Return 0
        Dim ts As TimeSpan = Now.Subtract(m_timeStarted)
        Dim nTotalSeconds As Double = ts.TotalSeconds
        If nTotalSeconds = 0 Then
            Return m_nPosition
        Else
            Return m_nPosition / nTotalSeconds
        End If
    End Function

    Public Function GetPercentDone() As Double
        ' Returns a fraction from 0 to 1, not a percentage; for example, 250 of 1000 gives 0.25.
        If m_nLength <= 0 Then Return 0
        If m_nPosition >= m_nLength Then Return 1

        Dim nPercentage As Double = m_nPosition / m_nLength
        If nPercentage < 0 Then nPercentage = 0
        If nPercentage > 1 Then nPercentage = 1.0

        Return m_nPosition / m_nLength
    End Function

    Public ReadOnly Property IsFinished() As Boolean
        Get
            ' Nothing for a Date is Date.MinValue, so any time stored by SetFinished compares
            ' greater.
            Return DateTime.Compare(m_timeEnded, Nothing) > 0
        End Get
    End Property

    Public Function GetElapsedTime() As TimeSpan
        Dim timeEND As Date = CType(IIf(Me.IsFinished, m_timeEnded, Now), DateTime)
        Return timeEND.Subtract(m_timeStarted)
    End Function

    Public Function GetRemainingTime() As TimeSpan
        If Me.IsFinished Then Return New TimeSpan(0)

        Dim nPctDone As Double = Me.GetPercentDone()
        Dim timeElapsed As TimeSpan = Me.GetElapsedTime()
        Dim nElapsedSeconds As Double = timeElapsed.TotalSeconds

        Dim nRate As Double = Me.GetCurrentRate()

        If nPctDone > 0 And (nElapsedSeconds > 1) And (nRate > 0) Then
            ' Extrapolates from the time spent so far. For example, 40 seconds elapsed at 0.25
            ' done gives 40 × (4 − 1) = 120 seconds remaining.
            Dim nEstimatedRemainingSeconds As Double = nElapsedSeconds * ((1 / nPctDone) - 1)
            'limited to 999 hours
            Dim timeMax As New TimeSpan(999, 59, 59)
            If nEstimatedRemainingSeconds >= timeMax.TotalSeconds Then Return timeMax

            ' Converting to Long rounds the estimate to whole seconds before turning it into
            ' ticks.
            Return New TimeSpan(CType(nEstimatedRemainingSeconds, Long) * TimeSpan.TicksPerSecond)
        End If

        Return New TimeSpan(0)
    End Function

    Public Function GetElapsedTimeString() As String
        Dim t As TimeSpan = Me.GetElapsedTime
        ' Days are folded into the hour count, so 1 day 2 h 5 min 9 s shows as "26:05:09"; 100
        ' hours or more shows three hour digits.
        Return String.Format("{0:D2}:{1:D2}:{2:D2}", t.Days * 24 + t.Hours, t.Minutes, t.Seconds)
    End Function

    Public Function GetRemainingTimeString() As String
        Dim t As TimeSpan = Me.GetRemainingTime
        Return String.Format("{0:D2}:{1:D2}:{2:D2}", t.Days * 24 + t.Hours, t.Minutes, t.Seconds)
    End Function
End Class
