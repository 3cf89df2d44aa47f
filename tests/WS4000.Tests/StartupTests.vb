Imports System.IO

Public Class StartupTests
    ' Points the program's data files at a fresh folder, as a first run in a new directory.
    Private Sub useNewFolder()
        ' The "N" format gives 32 hex digits with no hyphens, so each call gets a folder of its
        ' own and never finds data files from an earlier run.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ws4000-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Startup.configFile = Path.Combine(dir, "config.dat")
        Startup.profileFile = Path.Combine(dir, "profiles.dat")
        Startup.importFile = Path.Combine(dir, "import.dat")
    End Sub

    ' Startup.loadFile, which hands the loaded object back through its ByRef parameter.
    Private Function loadFile(ByVal file As String, ByRef loaded As Object) As String
        ' MethodInfo.Invoke copies ByRef results back into this array, which is why args(1) holds
        ' the loaded object after the call.
        Dim args As Object() = {file, Nothing}
        loadFile = GetType(Startup).GetMethod("loadFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
        loaded = args(1)
    End Function

    ' The steps main takes after its checks: load config.dat (or configErr), then profiles.dat
    ' (or profileErr).
    Private Function loadAsMainDoes() As ArrayList
        ' AutoClose closes each message box the loading shows and returns "caption: text" for each
        ' one, so the test can check which failures were reported without anyone clicking.
        Return Dialogs.AutoClose(Sub()
                                     Dim loaded As Object = Nothing
                                     Dim result As String = loadFile(Startup.configFile, loaded)
                                     ' On failure, configErr gets the result string from loadFile;
                                     ' the first test shows that a usable config still exists
                                     ' afterwards.
                                     If result = "Success" Then Startup.config = loaded Else Dialogs.CallPrivate(GetType(Startup), Nothing, "configErr", result)
                                     result = loadFile(Startup.profileFile, loaded)
                                     If result = "Success" Then Startup.songsAndProfiles = loaded Else Dialogs.CallPrivate(GetType(Startup), Nothing, "profileErr", result)
                                 End Sub)
    End Function

    <Fact>
    Public Sub FirstRunStartsNewAndSavedConfigLoadsBack()
        useNewFolder()
        ' Clearing config first means the later checks can only pass if the load path itself sets
        ' it.
        Startup.config = Nothing
        Dim shown As ArrayList = loadAsMainDoes()
        ' In a new folder neither data file exists, so both failure messages must appear, yet a
        ' default config and a profile named Default must still come out of the error handlers.
        Assert.Contains(shown.Cast(Of String), Function(m) m.StartsWith("Configuration read failure"))
        Assert.Contains(shown.Cast(Of String), Function(m) m.StartsWith("Flavors and playlists read failure"))
        Assert.Equal(23, Startup.config.travelCities.last)
        Assert.True(Startup.songsAndProfiles.profiles.objExists(New Profile("Default")))

        Startup.config.extTitle = "SAVED TITLE"
        Assert.True(Startup.writeFile(Startup.configFile, Startup.config))
        Assert.True(Startup.writeFile(Startup.profileFile, Startup.songsAndProfiles))
        Startup.config = Nothing
        ' On the second load both files exist, so no message box is shown at all, and the title
        ' read back proves config.dat was the file just saved.
        Assert.Empty(loadAsMainDoes())
        Assert.Equal("SAVED TITLE", Startup.config.extTitle)
    End Sub

    <Fact>
    Public Sub ImportFileFillsConfigWhenConfigIsMissing()
        useNewFolder()
        Dim exported As New ConfigD()
        exported.extTitle = "IMPORTED"
        exported.homeCity = New CityClass("Springfield", "IL", "051").toCityD()
        exported.ccCity = New CityClass("Peoria", "IL", "029").toCityD()
        exported.obsCities = New CityCollection(7).toCityD()
        exported.regionalCities = New CityCollection(20).toCityD()
        Startup.config = New ConfigData()
        ' Only import.dat is written, so loading config.dat fails and the import must supply the
        ' title and home city checked below.
        Startup.writeFile(Startup.importFile, exported)
        Dim shown As ArrayList = loadAsMainDoes()
        Assert.Contains(shown.Cast(Of String), Function(m) m.StartsWith("Import succeeded"))
        Assert.Equal("IMPORTED", Startup.config.extTitle)
        Assert.Equal("Springfield", Startup.config.homeCity.Name)
    End Sub

    <Fact>
    Public Sub TimeZoneNamesMapToUSZonesAndOthersAreRefused()
        Assert.Equal(AstronomicalData.PlaceTimeZone.Eastern, Startup.getTimeZone("Eastern Standard Time"))
        Assert.Equal(AstronomicalData.PlaceTimeZone.Mountain, Startup.getTimeZone("US Mountain Standard Time"))
        Assert.Equal(AstronomicalData.PlaceTimeZone.Hawaii, Startup.getTimeZone("Hawaiian Standard Time"))
        ' A zone outside the US set is refused with AstException instead of being given a default.
        Assert.Throws(Of AstException)(Function() Startup.getTimeZone("GMT Standard Time"))
        ' The machine's own zone, from the zoneinfo stand-in the test command selects.
        Startup.getTimeZone()
        Assert.True(Startup.currentColorDepth() >= 24)
    End Sub

    ' A validation or update whose work fails.
    Private Class FailingWork
        Inherits WorkerThread
        Public Sub New(ByVal form As ThreadMarshalForm)
            MyBase.New("failing", form)
        End Sub
        Protected Overrides Sub beginwork()
            Throw New InvalidOperationException("worker failed")
        End Sub
    End Class

    <Fact>
    Public Sub WorkerExceptionIsLoggedAndShownInFatalError()
        Dim dir As String = Path.GetTempPath()
        Startup.errorLog = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".log")
        Startup.crashFile = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".wav")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim handler = CType([Delegate].CreateDelegate(GetType(Threading.ThreadExceptionEventHandler), GetType(Startup).GetMethod("ThreadException", flags)), Threading.ThreadExceptionEventHandler)
        Dim mainWindow As New ThreadMarshalForm
        ' Reading Handle creates the form's window handle, which Windows Forms needs before calls
        ' can be marshalled to the form's thread.
        Dim handle As IntPtr = mainWindow.Handle
        Startup.config = New ConfigData()
        GetType(Startup).GetField("configWin", flags).SetValue(Nothing, New ConfigWindow())
        AddHandler Application.ThreadException, handler
        Try
            Dim work As New FailingWork(mainWindow)
            work.StartThread()
            ' WaitFor pumps the message loop, so the exception marshalled to the form can reach
            ' Startup's handler; it gives up after 20 seconds.
            Assert.True(Dialogs.WaitFor(Function() GetType(Startup).GetField("fatalException", flags).GetValue(Nothing) IsNot Nothing, 20))
        Finally
            ' The handler is removed even if the wait fails, so later tests do not send their
            ' exceptions to Startup's handler.
            RemoveHandler Application.ThreadException, handler
        End Try
        Assert.True(mainWindow.exceptionRaised)
        Assert.Contains("worker failed", File.ReadAllText(Startup.errorLog))

        Startup.crashed = False
        Dim shown As New FatalError(GetType(Startup).GetField("fatalException", flags).GetValue(Nothing))
        shown.Show()
        Assert.Contains("worker failed", shown.exception.Text)
        ' The pattern accepts crash0.wav through crash9.wav and crash10.wav, and nothing else.
        Assert.Matches("^crash([0-9]|10)\.wav$", shown.soundFile)
        shown.Close()
        mainWindow.Close()
        ' The stored exception is cleared so that the next test does not find this test's failure.
        GetType(Startup).GetField("fatalException", flags).SetValue(Nothing, Nothing)
    End Sub
End Class
