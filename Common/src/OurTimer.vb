''' <summary>
''' Measures elapsed wall-clock time in whole milliseconds, both per lap and as a running total.
''' Each lap read takes Now.Ticks (or the frozen StopTimer value) minus BeginTime, divides by 10000
''' ticks per millisecond, truncates, adds the result to the total and starts a new lap. Reading
''' AllTime or AllTimeAsString also closes the current lap, so it restarts the clock. RestartTimer
''' clears the total.
''' </summary>
Public Class OurTimer
    Private BeginTime As Double
    Private m_allTime As Double

    Public Sub New()
        Me.StartTimer()
    End Sub

    Public ReadOnly Property AllTime() As Double
        Get
            Dim dummy As Double = Me.ElapsedTime()
            Return m_allTime
        End Get
    End Property

    Public ReadOnly Property AllTimeAsString() As String
        Get
            Dim dummy As Double = Me.ElapsedTime()
            Return m_allTime & " ms"
        End Get
    End Property
    Public Function ElapsedTime() As Double
        ' Int drops the fraction, so a 25,000-tick lap counts as 2 ms and the leftover 0.5 ms is
        ' lost from the total.
        m_allTime += (Int((Ticks() - Me.BeginTime) / 10000)) 'nbr of miliseconds
        Dim r As Double = (Int((Ticks() - Me.BeginTime) / 10000))
        Me.StartTimer()
        Return r
    End Function

    Public Function ElapsedTimeAsString() As String
        m_allTime += (Int((Ticks() - Me.BeginTime) / 10000)) 'nbr of miliseconds
        Dim dummy As String = (Int((Ticks() - Me.BeginTime) / 10000)) & " ms"
        Me.StartTimer()
        Return dummy
    End Function

    Public Sub RestartTimer()
        m_allTime = 0
        Me.StartTimer()
    End Sub

    Public Sub StartTimer()
        ' Clearing StoppedAt makes Ticks read the live clock again after a StopTimer.
        Me.BeginTime = Now.Ticks
        Me.StoppedAt = 0
    End Sub

    ''' <summary>
    ''' Holds the clock: the next lap read reports the time up to this call, and that read starts
    ''' the clock again.
    ''' </summary>
    Public Sub StopTimer()
        Me.StoppedAt = Now.Ticks
    End Sub

    Private StoppedAt As Double

    Private Function Ticks() As Double
        ' Zero means not stopped, because StartTimer always resets StoppedAt to zero.
        Return If(Me.StoppedAt <> 0, Me.StoppedAt, Now.Ticks)
    End Function
End Class
