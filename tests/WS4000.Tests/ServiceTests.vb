Imports System.Net

''' <summary>
''' Validation, updates, radar and the parsers' rules, with the weather services stand-in
''' answering as the program's proxy.
''' </summary>
Public Class ServiceTests
    ''' <summary>
    ''' Set by the first useExample call and reused by every later one; because Startup.config is
    ''' then this same object, changes a test makes to it (such as radarStation) stay for the tests
    ''' that run after it.
    ''' </summary>
    Private Shared example As ConfigData
    ''' <summary>
    ''' The message box texts shown by the two validations in useExample, kept so
    ''' LocalAndRegionalValidationFillConfig can check them.
    ''' </summary>
    Private Shared localShown, regionalShown As ArrayList

    Private Shared proxy As New WebProxy("http://127.0.0.1:" & New WeatherProxy.ProxyServer(WeatherProxy.ProxyServer.DataFolder()).Start(0))

    ' Every test reaches the stand-in as the program's proxy.
    Public Sub New()
        ' xUnit makes a new instance for each test, so this runs before every test and sets the
        ' proxy again even after ScreenTests has put back its own.
        WebRequest.DefaultWebProxy = proxy
    End Sub

    ' A city as CityWizard makes it.
    Private Shared Function city(ByVal name As String, ByVal state As String, ByVal id As String, ByVal zone As String) As CityClass
        ' Zone may be Nothing, as for the observation cities in useExample, which only need a
        ' station ID.
        Return New CityClass() With {.Name = name, .State = state, .ASOS_ID = id, .Zone = zone}
    End Function

    Private Shared Function window() As ConfigWindow
        ' The shared song and profile object is replaced before each window is built, so a window
        ' never starts from profiles another test changed.
        Startup.songsAndProfiles = New SongProfileClass()
        Dim w As New ConfigWindow()
        w.Show()
        Return w
    End Function

    ' Runs a validation class as its panel's link does and returns the message boxes it showed.
    Private Shared Function validate(ByVal w As ConfigWindow, ByVal v As CityValidateClass) As IEnumerable(Of String)
        ' Cleared first because WaitFor below waits for the validation to set it back to True; if
        ' it were left True, WaitFor would return at once, before the thread had shown anything.
        w.controlsEnabled = False
        v.StartThread()
        ' AutoClose closes the message boxes raised while waiting and returns them, cast here to
        ' their texts.
        Return Dialogs.AutoClose(Sub() Dialogs.WaitFor(Function() w.controlsEnabled, 120)).Cast(Of String)
    End Function

    ' The example local and regional data, validated once (each place's tables take the program
    ' 12 seconds) and shared.
    Private Shared Sub useExample()
        ' Only the first caller validates; every later call skips straight to reusing the stored
        ' config.
        If example Is Nothing Then
            Startup.config = New ConfigData()
            Dim w As ConfigWindow = window()
            w.HomeTown.Text = "Minneapolis" : w.State.Text = "MN" : w.Zone.Text = "060" : w.ExtTitle.Text = "Twin Cities"
            w.cc_PCity.City.Text = "Minneapolis" : w.cc_PCity.State.Text = "MN" : w.cc_PCity.ID.Text = "KMSP"
            ' Seven stations, so once all are added obsCities.last is 6, the index of the seventh,
            ' as the first test checks.
            Dim obs As New CityCollection(7)
            For Each id As String In {"KSTP", "KRST", "KDLH", "KSTC", "KEAU", "KMKT", "KBRD"}
                obs.addCity(city(id, "MN", id, Nothing))
            Next
            localShown = New ArrayList(validate(w, New ValidateLocalClass(w, obs)).ToList())
            Dim regional As New CityCollection(20)
            regional.addCity(city("Fargo", "ND", "KFAR", "039"))
            regionalShown = New ArrayList(validate(w, New ValidateRegionalClass(regional, w)).ToList())
            w.Close()
            ' The validations wrote their results into Startup.config, which is kept as the shared
            ' example.
            example = Startup.config
        End If
        Startup.config = example
    End Sub

    <Fact>
    Public Sub LocalAndRegionalValidationFillConfig()
        useExample()
        Assert.Contains(localShown.Cast(Of String), Function(m) m.StartsWith("Validation succeeded: The local data"))
        Assert.Contains(regionalShown.Cast(Of String), Function(m) m.StartsWith("All regional data verified"))
        With Startup.config
            Assert.False(.homeCity.Forecast.badData())
            Assert.True(.moon.upToDate())
            Assert.True(.ccCity.Obs.valid())
            Assert.True(.ccCity.PrecipInfo.PrecipValue > 0)
            Assert.Equal(MonthName(Now.Month), .ccCity.PrecipInfo.Month) ' the bottom bar's month, read from the US English long date
            Assert.Equal(6, .obsCities.last)
            Assert.All(Enumerable.Range(0, 7), Sub(i) Assert.True(.obsCities.getCity(i).Obs.valid()))
            Dim fargo As CityClass = .regionalCities.getCity(0)
            Assert.True(fargo.Obs.valid() AndAlso fargo.AstInfo.dataIsCurrent(Now) AndAlso Not fargo.Forecast.badData())
            ' Rise/set by type: the hometown has sunrise and sunset, the current conditions city
            ' (the same place) civil twilight, which begins earlier and ends later.
            Dim home As AstronomicalData = .homeCity.AstInfo, cc As AstronomicalData = .ccCity.AstInfo
            Assert.Equal(AstronomicalData.PlaceTimeZone.Central, home.TimeZone)
            Assert.True(cc.rises(Now) < home.rises(Now) AndAlso cc.sets(Now) > home.sets(Now))
            ' For this northern place the sun rises earlier in the day on 21 June than on 21
            ' December.
            Assert.True(home.rises(New Date(Now.Year, 6, 21)).TimeOfDay < home.rises(New Date(Now.Year, 12, 21)).TimeOfDay)
        End With
    End Sub

    <Fact>
    Public Sub ValidationNamesTheUnknownStationPlaceOrZone()
        useExample()
        Dim w As ConfigWindow = window()
        Dim cities As New CityCollection(24)
        cities.addCity(city("Nowhere", "MN", "KXXX", "060"))
        Assert.Contains("Validation failed: The ID for the city Nowhere is not valid. Please recheck the ID and then try again.", validate(w, New ValidateLocalClass(w, cities)))
        cities.getCity(0).ASOS_ID = "KMSP"
        Assert.Contains("Validation failed: The city and state combination you entered for the city Nowhere was not found in the US Naval Astronomical database. Please ensure the combination is accurate.", validate(w, New ValidateRegionalClass(cities, w)))
        cities.getCity(0).Zone = "999"
        Assert.Contains("Validation failed: The zone you entered for the city Nowhere is not valid.", validate(w, New ValidateTravelClass(cities, w)))
        w.Close()
    End Sub

    <Fact>
    Public Sub TravelValidationFetchesEachZoneForecast()
        ' The new config's own travel cities become the list to validate; they are then swapped
        ' for an empty 24-city collection, so the final check reads only what validation wrote
        ' back.
        Startup.config = New ConfigData()
        Dim cities As CityCollection = Startup.config.travelCities
        Startup.config.travelCities = New CityCollection(24)
        Dim w As ConfigWindow = window()
        Assert.Contains("Verification succeeded: Travel cities have been successfully verified", validate(w, New ValidateTravelClass(cities, w)))
        w.Close()
        Assert.All(Enumerable.Range(0, 24), Sub(i) Assert.False(Startup.config.travelCities.getCity(i).Forecast.badData()))
    End Sub

    <Fact>
    Public Sub UpdateClassRunsTheDefaultFlavor()
        useExample()
        Startup.config.radarStation = "KMPX"
        Startup.songsAndProfiles = New SongProfileClass()
        Dim u As New UpdateWindow()
        Dim barFull As Boolean
        ' Records whether the bar was full at the moment the window closes, after which it can no
        ' longer be read.
        AddHandler u.Closing, Sub() barFull = u.progress.Value = u.progress.Maximum
        ' Empty means the update raised no message box at all.
        Assert.Empty(Dialogs.AutoClose(Sub()
                                           u.Show()
                                           Dialogs.WaitFor(Function() u.IsDisposed, 120)
                                       End Sub))
        Assert.True(u.updateSucceeded AndAlso barFull)
        ' last is an index, so 5 means six radar images.
        Assert.Equal(5, Startup.config.localRadar.imageCollection.last)
        Assert.False(Startup.config.travelCities.getCity(23).Forecast.badData())
    End Sub

    ' WS4000.exe /forceupdate: UpdateWindow with every segment, then config.dat is written.
    <Fact>
    Public Sub ForceUpdateUpdatesEverySegmentAndSaves()
        useExample()
        Startup.config.radarStation = "KMPX"
        ' A fresh file in the temp folder, so writeFile never overwrites an existing config.
        Startup.configFile = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        Startup.forceUpdate = True
        Try
            Dim u As New UpdateWindow()
            Dialogs.AutoClose(Sub() u.ShowDialog())
            Assert.True(u.updateSucceeded)
            Assert.True(Startup.writeFile(Startup.configFile, Startup.config))
        Finally
            ' Reset in Finally so a failed assertion cannot leave forceUpdate on for later tests.
            Startup.forceUpdate = False
        End Try
        Assert.True(Startup.config.currentRadar.isCurrent() AndAlso Startup.config.localRadar.isCurrent())
        ' With forceUpdate on, chosenProfile must hold every segment, checked here through the
        ' Extended Forecast one.
        Startup.forceUpdate = True
        Assert.True(Startup.chosenProfile().Segments.objExists(New SegmentInfo("Extended Forecast")))
        Startup.forceUpdate = False
        Assert.True(IO.File.Exists(Startup.configFile))
    End Sub

    <Fact>
    Public Sub RadarDownloadsAKnownStationAndRefusesAnUnknownOne()
        Dim radar As New RadarData("KMPX")
        Assert.True(radar.isCurrent() AndAlso radar.latestRadar IsNot Nothing)
        Assert.Contains("404", Assert.Throws(Of RadarException)(Function() New RadarData("KXYZ")).Message)
    End Sub

    <Fact>
    Public Sub ReportTimeVisibilityAndCeilingRules()
        Dim march1 As New Date(2025, 3, 1, 0, 30, 0)
        Dim report = Function(body As String) New WeatherReport("KMSP", "KMSP 010000Z 00000KT " & body & " 01/M01 A3000", march1)
        ' A day after the page's date is last month's; a day the month lacks is last month's too.
        Assert.Equal(New Date(2025, 2, 28, 23, 55, 0), New WeatherReport("KMSP", "KMSP 282355Z 00000KT 10SM CLR 01/M01 A3000", march1).Time)
        ' Against a page dated 1 April, day 31 falls on 31 March.
        Assert.Equal(New Date(2025, 3, 31, 12, 0, 0), New WeatherReport("KMSP", "KMSP 311200Z 00000KT 10SM CLR 01/M01 A3000", New Date(2025, 4, 1)).Time)
        ' "1 1/2SM" adds the whole and fraction to 1.5; "3/4SM" is 0.75, shown to one place as
        ' "0.8"; "10SM" stays "10".
        Assert.Equal("1.5", report("1 1/2SM BR FEW004 BKN020").Visibility)
        Assert.Equal("0.8", report("3/4SM FG").Visibility)
        Assert.Equal("10", report("10SM CLR").Visibility)
        ' The first layer with a height is the ceiling, whatever its cover; vertical visibility
        ' only counts without layers.
        Assert.Equal(400, report("1 1/2SM BR FEW004 BKN020").Ceiling)
        Assert.Equal(200, report("1/4SM FG VV002").Ceiling)
        Assert.Equal(-1, report("10SM CLR").Ceiling)
        ' Thunder overhead turns any precipitation into its thunder form.
        Assert.Equal("Snow with Thunder", report("1SM SN TSVS OVC010").Conditions)
    End Sub

    <Fact>
    Public Sub PressureTrendComparesTheLastTwoReports()
        Assert.Equal("R", New WeatherReport("KMSP").BarometerTrend)
        Assert.Equal("F", New WeatherReport("KFSD").BarometerTrend)
        Assert.Equal("S", New WeatherReport("KORD").BarometerTrend)
    End Sub

    <Fact>
    Public Sub PrecipitationReadsTheSameUnderACommaDecimalCulture()
        ' Kept so Finally can put back the thread's culture; later tests on this thread would
        ' otherwise parse under de-DE.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Read first under the current culture; de-DE, whose decimal separator is a comma, must
        ' give the same value.
        Dim inches As Double = New PrecipInfo("KMSP").PrecipValue
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal(inches, New PrecipInfo("KMSP").PrecipValue)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub MoonPhasesComeInTheirCycleOrder()
        Dim phases() As MoonPhase = New MoonData().getPhases()
        ' The joined phases must appear as a run inside the repeated cycle, so a list starting at
        ' any phase passes, such as "Full Last New First".
        Assert.Contains(String.Join(" ", phases.Select(Function(p) p.phase)), "New First Full Last New First Full")
        ' The first phase has not passed yet, and the fourth comes within 30 days.
        Assert.True(phases(0).time >= Now AndAlso phases(3).time < Now.AddDays(30))
    End Sub

    <Fact>
    Public Sub ZoneForecastPeriodsAndExtendedForecastFollowTheIssueDay()
        Dim f As New WeatherForecastData("MN", "060")
        Dim issue As Date = f.LocalIssueTime
        ' Decides which period holds what: an evening issue opens with TONIGHT, a daytime one with
        ' TODAY and then TONIGHT.
        Dim evening As Boolean = f.eveningIssue()
        Assert.False(f.badData())
        Assert.False(CType(f.Clone(), WeatherForecastData).badData())
        Assert.True(f.warningsIssued())
        Assert.StartsWith(If(evening, "TONIGHT...", "TODAY..."), f.getForecastText(1))
        ' The next day's name is period 2 after an evening issue and period 3 after a daytime one.
        Assert.StartsWith(issue.AddDays(1).DayOfWeek.ToString().ToUpper() & "...", f.getForecastText(If(evening, 2, 3)))
        Dim ext() As WeatherForecast = f.extendedForecast()
        For i As Integer = 0 To 2
            ' The extended forecast starts two days after the issue day and covers three days.
            Assert.Equal(issue.AddDays(2 + i).DayOfWeek.ToString(), ext(i).Day)
            Assert.True(CInt(ext(i).HighTemp) > CInt(ext(i).LowTemp))
        Next
    End Sub

    <Fact>
    Public Sub NowcastIsCurrentUntilItExpiresAndAbsentWithoutOne()
        Dim lu As New NowCastData("MN", "060")
        Assert.True(lu.nowcastIsCurrent())
        Assert.StartsWith("AREAS OF LIGHT RAIN", lu.nowCastText)
        Assert.False(New NowCastData("GA", "033").nowcastIsCurrent())
    End Sub
End Class
