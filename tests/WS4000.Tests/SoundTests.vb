Imports System.IO
Imports WS4000.Org.Mentalis.Multimedia

Public Class SoundTests
    <Fact>
    Public Sub SoundFilePlaysStopsAndReportsLengthAndVolume()
        ' A crash sound written out from its embedded resource, as FatalError.playBomb does, to a
        ' path with a space.
        Dim file As String = Path.Combine(Path.GetTempPath(), "crash sound.wav")
        ' The Using block closes the stream before SoundFile opens the file, so the copied bytes
        ' are all written out and the file is no longer held open by the test.
        Using f As FileStream = IO.File.Create(file)
            Startup.getResource("crash0.wav").CopyTo(f)
        End Using
        Dim sound As New SoundFile(file)
        sound.Play()
        ' Status is read straight after Play, so the sound must report Playing as soon as Play
        ' returns.
        Assert.Equal(StatusInfo.Playing, sound.Status)
        Assert.Equal(1000, sound.Length)
        sound.Volume /= 3
        Assert.Equal(333, sound.Volume)
        sound.StopPlay()
        Assert.Equal(StatusInfo.Stopped, sound.Status)
        sound.Dispose()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MissingFileFailsWithMciMessage()
        ' Only constructing the SoundFile is needed to fail; ThrowsAny accepts any exception type,
        ' and the message must match the text exactly.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() New SoundFile(Path.Combine(Path.GetTempPath(), "no-such-song.mp3")))
        Assert.Equal("Cannot find the specified file. Make sure the path and filename are correct.", ex.Message)
    End Sub

    <Fact>
    Public Sub MyTimerTicksAtItsIntervalUntilStopped()
        ' Startup.config gets a value before the MyTimer is created and started.
        Startup.config = New ConfigData()
        Dim timer As New MyTimer()
        timer.Interval = 50
        Dim ticks As Integer
        Dim elapsed As Long
        Dim clock As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        ' The handler stops the timer from inside its third tick and records the time then; any
        ' further tick would push ticks past 3 and fail the check below.
        AddHandler timer.Tick, Sub()
                                   ticks += 1
                                   If ticks = 3 Then
                                       elapsed = clock.ElapsedMilliseconds
                                       timer.StopTimer()
                                   End If
                               End Sub
        timer.StartTimer()
        ' A 500 ms wait leaves room for about ten 50 ms intervals, so a count of exactly 3 shows
        ' StopTimer halted the ticks, and 3 × 50 = 150 ms is the least time three intervals can
        ' take.
        Threading.Thread.Sleep(500)
        Assert.Equal(3, ticks)
        Assert.True(elapsed >= 150, elapsed.ToString)
    End Sub
End Class
