Namespace Org.Mentalis.Utilities

''' <summary>
''' Measures time from the high-resolution performance counter.
''' </summary>
Public Class StopWatch
    Private startCount As Long = System.Diagnostics.Stopwatch.GetTimestamp()

    ''' <summary>
    ''' Starts measuring again from now.
    ''' </summary>
    Public Sub Reset()
        startCount = System.Diagnostics.Stopwatch.GetTimestamp()
    End Sub

    ''' <summary>
    ''' The time since the last Reset, or since construction, in tenths of a millisecond.
    ''' </summary>
    Public Function Peek() As Long
        Return (System.Diagnostics.Stopwatch.GetTimestamp() - startCount) * 10000 \ System.Diagnostics.Stopwatch.Frequency
    End Function

End Class
End Namespace
