Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The local forecast's data screens, each shown by EmulatorWindow as a one-segment flavor, on
''' reports, forecasts and tables the program downloads and parses from text the test gives.
''' </summary>
Public Class ScreenTests
    Implements IDisposable

    ' The text each test gives, by a part of the URL it answers; any other URL gets a 404.
    Private Shared pages As New Dictionary(Of String, String)
    Private Shared port As Integer
    Private Shared inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private oldProxy As IWebProxy = WebRequest.DefaultWebProxy
    Private win As EmulatorWindow

    Shared Sub New()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Threading.Thread(Sub() answer(listener))
        t.IsBackground = True
        t.Start()
    End Sub

    ' Answers each request with the page whose key its URL holds, or with a 404.
    Private Shared Sub answer(ByVal listener As TcpListener)
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), r As New StreamReader(client.GetStream()), w As New StreamWriter(client.GetStream())
                Dim url As String = r.ReadLine().Split(" "c)(1)
                While r.ReadLine() <> ""
                End While
                Dim key As String = pages.Keys.FirstOrDefault(Function(k) url.Contains(k))
                w.Write(If(key Is Nothing, "HTTP/1.0 404 Not Found" & vbCrLf & vbCrLf, "HTTP/1.0 200 OK" & vbCrLf & vbCrLf & pages(key)))
            End Using
        Loop
    End Sub

    Public Sub New()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        pages.Clear()
        Startup.config = New ConfigData()
        Startup.config.extTitle = "Springfield"
        Startup.songsAndProfiles = New SongProfileClass()
        win = New EmulatorWindow()
        win.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        win.cleanup()
        win.Dispose()
        WebRequest.DefaultWebProxy = oldProxy
    End Sub

    ' The aviation weather page holding one report of the station, taken hoursAgo.
    Private Shared Sub metar(ByVal station As String, ByVal report As String, ByVal hoursAgo As Integer)
        Dim utc As Date = Now.ToUniversalTime()
        pages("station_ids=" & station & "&") = "Output produced by METARs form (" & utc.ToString("HHmm", inv) & "&#160;UTC&nbsp;" & utc.ToString("d MMMM yyyy", inv) & ")" & vbLf & _
            "<FONT FACE=""Monospace,Courier"">" & station & " " & utc.AddHours(-hoursAgo).ToString("ddHHmm", inv) & "Z " & report & "</FONT><BR>" & vbLf
    End Sub

    ' A city whose report is downloaded from the page metar gave.
    Private Shared Function reported(ByVal name As String, ByVal station As String) As CityClass
        Dim city As New CityClass(name, "IL", "050")
        city.ASOS_ID = station
        city.updateObsData()
        Return city
    End Function

    ' A zone forecast issued now, or at the time given, for today, tonight and the next four days
    ' and nights; day d after today is sky(d) with highs 40 + d.
    Private Shared Sub zoneForecast(ByVal sky As String(), ByVal expiresInHours As Integer, Optional ByVal issued As Date = Nothing)
        Dim text As String = If(issued = Nothing, Now, issued).ToString("hmm tt ""EST"" ddd MMM d yyyy", inv).ToUpper() & vbLf & _
            "Expires:" & Now.ToUniversalTime().AddHours(expiresInHours).ToString("yyyyMMddHHmm", inv) & ";" & vbLf & _
            ".TODAY...SUNNY. HIGHS AROUND 50." & vbLf & ".TONIGHT...CLEAR. LOWS AROUND 30." & vbLf
        For d As Integer = 1 To 4
            Dim day As String = Now.AddDays(d).DayOfWeek.ToString().ToUpper()
            text &= "." & day & "..." & sky(d) & " HIGHS AROUND " & (40 + d) & "." & vbLf & "." & day & " NIGHT...CLOUDY. LOWS AROUND " & (20 + d) & "." & vbLf
        Next
        pages("forecasts/zone") = text & "$$" & vbLf
    End Sub

    ' Shows one screen as the local forecast does, through a flavor holding only that segment.
    Private Function show(ByVal key As String) As Bitmap
        Dim flavor As Profile = Startup.songsAndProfiles.profiles.getObj(0)
        flavor.Segments.clear()
        flavor.Segments.add(New SegmentInfo(key, key, 10000))
        Dialogs.AutoClose(Sub() win.startLocalForecast())
        Return win.mainPanel.BackgroundImage
    End Function

    ' True when white or yellow text is drawn somewhere in the area.
    Private Shared Function inked(ByVal img As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        For i As Integer = x To x + w - 1
            For j As Integer = y To y + h - 1
                If img.GetPixel(i, j).R > 200 AndAlso img.GetPixel(i, j).G > 200 Then Return True
            Next
        Next
        Return False
    End Function

    ' The icon boxes a screen put on the window, left to right, by the icon each shows.
    Private Function icons() As String()
        Dim names As String() = {"Cloudy.gif", "Rain.gif", "Snow.gif", "Clear1.gif"}
        Return win.Controls.OfType(Of PictureBox).Where(Function(b) b IsNot win.BottomBar).OrderBy(Function(b) b.Left) _
            .Select(Function(b) names.First(Function(n) CType(Startup.getImage(n), Bitmap).GetPixel(0, 0) = CType(b.Image, Bitmap).GetPixel(0, 0))).ToArray()
    End Function

    <Fact>
    Public Sub CurrentConditionsDrawsTheCitysReport()
        metar("KSPI", "32010G20KT 10SM OVC025 05/M03 A3012", 0)
        Startup.config.ccCity = reported("Springfield", "KSPI")
        Dim screen As Bitmap = show("CC")
        Assert.Equal({"Cloudy.gif"}, icons())
        ' Temperature, conditions and wind; then humidity, dewpoint, ceiling, visibility, pressure
        ' and, at 41F, the wind chill.
        Assert.True(inked(screen, 150, 150, 140, 50) AndAlso inked(screen, 50, 215, 340, 35) AndAlso inked(screen, 50, 350, 340, 35))
        Assert.All(Enumerable.Range(0, 6), Sub(i) Assert.True(inked(screen, 410, 175 + i * 40, 340, 30)))
    End Sub

    <Fact>
    Public Sub CurrentConditionsWithoutValidReportSaysSo()
        metar("KSPI", "32010G20KT 10SM OVC025 05/M03 A3012", 3)
        Startup.config.ccCity = reported("Springfield", "KSPI")
        Dim screen As Bitmap = show("CC")
        Assert.Empty(icons())
        Assert.True(inked(screen, 0, 285, 800, 35))
        Assert.False(inked(screen, 410, 175, 340, 100))
    End Sub

    <Fact>
    Public Sub LatestObservationsDrawsARowPerCity()
        metar("KAAA", "32010KT 10SM OVC025 05/M03 A3012", 0)
        metar("KBBB", "00000KT 10SM CLR M02/M08 A3020", 0)
        metar("KCCC", "18012KT 3SM -RA OVC008 08/07 A2990", 3)
        For Each id As String In {"KAAA", "KBBB", "KCCC"}
            Startup.config.obsCities.addCity(reported(id, id))
        Next
        Dim screen As Bitmap = show("LO")
        ' Rows are 45 apart from y 160: three names and no fourth row; the city without a valid
        ' report has no temperature, only its "No Report".
        Assert.All(Enumerable.Range(0, 3), Sub(i) Assert.True(inked(screen, 60, 165 + i * 45, 250, 35)))
        Assert.False(inked(screen, 60, 165 + 3 * 45, 700, 35))
        Assert.True(inked(screen, 310, 165, 80, 80))
        Assert.False(inked(screen, 310, 165 + 2 * 45, 80, 35))
        Assert.True(inked(screen, 410, 165 + 2 * 45, 200, 35))
    End Sub

    <Fact>
    Public Sub ExtendedForecastDrawsThreeDays()
        zoneForecast({"", "CLOUDY.", "RAIN.", "SNOW.", "SUNNY."}, 6)
        Startup.config.homeCity = New CityClass("Springfield", "IL", "050")
        Startup.config.homeCity.populateForecastData()
        Dim screen As Bitmap = show("EF")
        ' Issued in the day, the extended forecast starts two days on.
        Assert.Equal({"Rain.gif", "Snow.gif", "Clear1.gif"}, icons())
        Assert.All(Enumerable.Range(0, 3), Sub(i) Assert.True(inked(screen, 40 + i * 245, 150, 230, 35) AndAlso inked(screen, 40 + i * 245, 410, 230, 50)))
    End Sub

    <Fact>
    Public Sub ExtendedForecastOnBadDataIsTemporarilyUnavailable()
        ' Expired data, then current data whose sky the parser cannot read and throws on.
        For Each sky As String In {"SUNNY.", "ASH."}
            zoneForecast({"", sky, sky, sky, sky}, If(sky = "ASH.", 6, -1))
            Startup.config.homeCity = New CityClass("Springfield", "IL", "050")
            Startup.config.homeCity.populateForecastData()
            Dim screen As Bitmap = show("EF")
            Assert.Empty(icons())
            Assert.True(inked(screen, 65, 145, 670, 350))
        Next
        Assert.True(win.parsingErrors)
    End Sub

    <Fact>
    Public Sub LoopingFlavorEndsInTheStatusScreenWhenItsSongFailedToLoad()
        zoneForecast({"", "CLOUDY.", "RAIN.", "SNOW.", "SUNNY."}, 6)
        Startup.config.homeCity = New CityClass("Springfield", "IL", "050")
        Startup.config.homeCity.populateForecastData()
        Startup.config.loopLF = True
        Startup.config.playSong = New Song(Path.Combine(Path.GetTempPath(), "no-such-song.mp3"))
        show("EF")
        ' The flavor's one segment is over: the status screen shows while the update runs.
        Dialogs.CallPrivate(GetType(EmulatorWindow), win, "nextSegment")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        CType(GetType(EmulatorWindow).GetField("updater", flags).GetValue(win), UpdateClass).Abort()
        Assert.IsType(Of StatusSegment)(GetType(EmulatorWindow).GetField("currentSegment", flags).GetValue(win))
    End Sub

    <Fact>
    Public Sub ZoneForecastHeaderAtMidnightOrAheadOfNow()
        Dim sky As String() = {"", "SUNNY.", "SUNNY.", "SUNNY.", "SUNNY."}
        zoneForecast(sky, 6, Today.AddMinutes(5))
        Assert.Equal(Today.AddMinutes(5), New WeatherForecastData("IL", "050").LocalIssueTime)
        ' A header more than half an hour ahead holds no good data yet.
        zoneForecast(sky, 6, Now.AddHours(2))
        Assert.True(New WeatherForecastData("IL", "050").badData())
    End Sub

    <Fact>
    Public Sub TravelForecastShowsFewerThanFiveCities()
        zoneForecast({"", "CLOUDY.", "RAIN.", "SNOW.", "SUNNY."}, 6)
        Startup.config.travelCities = New CityCollection(24)
        For Each name As String In {"Springfield", "Peoria", "Decatur"}
            Dim city As New CityClass(name, "IL", "050")
            city.populateForecastData()
            Startup.config.travelCities.addCity(city)
        Next
        show("TF")
        ' Each row is a name panel, an icon box and a temperature panel on the cities panel.
        Dim rows As Control = win.Controls.OfType(Of Panel).Single(Function(p) p.Top = 141 AndAlso p.Height = 365)
        Assert.Equal(9, rows.Controls.Count)
    End Sub

    <Fact>
    Public Sub AlmanacDrawsTodaysAndTomorrowsRiseAndSetInTheMachinesZone()
        ' The observatory's table for a place on Central time: day d of every month rises at 6:d
        ' and sets at 17:d.
        Dim table As String = "             Central Standard Time             " & vbLf
        For d As Integer = 1 To 31
            table &= d.ToString("00")
            For m As Integer = 1 To 12
                table &= If(d <= Date.DaysInMonth(2023, m), "  06" & d.ToString("00") & " 17" & d.ToString("00"), Space(11))
            Next
            table &= vbLf
        Next
        pages("aa_rstablew") = table
        pages("aa_moonphases") = ""
        Startup.config.moon = New MoonData()
        Startup.config.homeCity = New CityClass("Springfield", "IL", "050")
        Startup.config.homeCity.updateAstInfo(New UpdateClass(win), AstronomicalData.AstronomicalType.Sun)
        Dim screen As Bitmap = show("AL")
        ' The machine's zone (Eastern here) is hours ahead of Central.
        Dim ahead As Integer = Startup.getTimeZone() - AstronomicalData.PlaceTimeZone.Central
        For Each day As Date In {Today, Today.AddDays(1)}
            Assert.Equal(day.AddHours(6 + ahead).AddMinutes(day.Day), Startup.config.homeCity.AstInfo.rises(day))
            Assert.Equal(day.AddHours(17 + ahead).AddMinutes(day.Day), Startup.config.homeCity.AstInfo.sets(day))
        Next
        Assert.All({150, 185}, Sub(y) Assert.True(inked(screen, 315, y + 5, 150, 30) AndAlso inked(screen, 545, y + 5, 150, 30)))
    End Sub
End Class
