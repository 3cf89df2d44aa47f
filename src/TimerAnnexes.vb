''' <summary>
''' MyPanel is a panel that buffers and paints entirely in its own paint pass. MyTimer raises Tick
''' on a separate thread each time stopwatch.Peek() divided by 10 reaches Interval. Handlers
''' therefore run off the UI thread.
''' </summary>
Public Class MyPanel
    Inherits System.Windows.Forms.Panel

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    End Sub

End Class

Public Class MyTimer
    Public Event Tick()
    Private timerRunning As Boolean = False
    ''' <summary>
    ''' A thread can be started only once, so StartTimer must not be called a second time.
    ''' </summary>
    Private timerThread As New Threading.Thread(AddressOf timerTicker)
    Private _interval As Integer = 250
    Private stopwatch As New Org.Mentalis.Utilities.StopWatch
    Private _sleepInt As Integer = config.travelTimerSleepInterval
    Public Sub New()
        If _sleepInt < 1 Then timerThread.Priority = Threading.ThreadPriority.BelowNormal
    End Sub
    Private Sub timerTicker()
        While True
            stopwatch.Reset()
            While stopwatch.Peek() / 10 < _interval
                Threading.Thread.Sleep(_sleepInt)
            End While
            ' The stop flag is checked only after the wait ends. After StopTimer, the thread exits
            ' within one more interval and raises no further Tick.
            If Not timerRunning Then Exit While
            RaiseEvent Tick()
        End While
    End Sub
    Public Sub StartTimer()
        timerRunning = True
        timerThread.Start()
    End Sub
    Public Sub StopTimer()
        If timerThread.IsAlive Then timerRunning = False
    End Sub
    Public Property Interval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal value As Integer)
            _interval = value
        End Set
    End Property
End Class
