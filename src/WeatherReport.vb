' Parses aviation weather observations (METAR text) into a report object and turns the coded
' groups into readable values: observation time, wind, temperature and dewpoint, pressure,
' visibility, ceiling and one overall condition with a display name and image name. Text comes
' either from a downloaded HTML page (the station-only constructor) or as raw report text with a
' reference time (the three-argument constructor); both go through setupReport, which resets every
' parsed field to its sentinel through initVars before filling it. getWeather and getSky map
' weather and sky codes to Weather records, and setupReport keeps the one with the highest rank.
' Temperatures are stored in Celsius and wind in mph; the public properties convert and derive
' humidity, heat index and wind chill on demand.
Imports System.Text.RegularExpressions

''' <summary>
''' Raised when a station code is rejected: either the download reports the page as not found, or
''' the returned page says no valid airport code was entered.
''' </summary>
Public Class InvalidStationException : Inherits System.ApplicationException
    Public Sub New(ByVal station As String)
        MyBase.New("Invalid station ID: " & station)
    End Sub
End Class

''' <summary>
''' Each field is a value type, a String or a Date, so the whole report serializes as one unit;
''' Clone copies every field into a new instance.
''' </summary>
<Serializable()> _
Public Class WeatherReport
    Implements ICloneable


    ''' <summary>
    ''' One candidate description of the sky or weather; setupReport keeps the candidate with the
    ''' highest rank and copies its four strings into the report.
    ''' </summary>
    Private Structure Weather
        Dim conditions, currentConds, abrevCond As String
        ''' <summary>
        ''' Severity order used to choose between candidates: clear sky 0, cloud cover 1 to 4,
        ''' obscurations and haze 5, showers, drizzle and thunder 6, most precipitation 7.
        ''' </summary>
        Dim rank As Integer
        Dim fileName As String

        ''' <summary>
        ''' Used with -1 so that the first candidate found, even a clear sky with rank 0, always
        ''' beats the starting value.
        ''' </summary>
        Public Sub New(ByVal rank As Integer)
            Me.rank = rank
        End Sub
    End Structure
    ''' <summary>
    ''' tempVar and dewpointVar hold degrees Celsius with -100 meaning not parsed; windSpeedVar is
    ''' -1 and ceilingVar is -1 until set; windDirVar is degrees, with 400 meaning variable
    ''' direction.
    ''' </summary>
    Private tempVar, dewpointVar As Integer, stationVar As String, windDirVar As Double, windSpeedVar, windGustVar, ceilingVar As Integer, conditionsVar As String, currentConditionsVar As String, fileNameVar As String, abrvConds As String, barometerVar As String, visibilityVar As String
    ''' <summary>
    ''' bIndVar holds the pressure trend letter F, R or S, or String.Empty when no earlier report
    ''' could be compared; debugVar keeps the report text without its station ID and remarks, for
    ''' error messages.
    ''' </summary>
    Private reportTime, downloadedTime As Date, debugVar, remarks, bIndVar As String

    ''' <summary>
    ''' Leaves every field at its type default; Clone relies on this before overwriting all fields.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns an independent WeatherReport built by the private copy routine below, not by the
    ''' runtime's shallow clone.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Copies every field by hand into a fresh instance; the strings are immutable, so sharing
    ''' their references does not link the two copies.
    ''' </summary>
    Private Overloads Function MemberwiseClone() As Object
        Dim copy As New WeatherReport
        With copy
            .currentConditionsVar = Me.currentConditionsVar
            .visibilityVar = Me.visibilityVar
            .ceilingVar = Me.ceilingVar
            .barometerVar = Me.barometerVar
            .tempVar = Me.tempVar
            .dewpointVar = Me.dewpointVar
            .stationVar = Me.stationVar
            .windDirVar = Me.windDirVar
            .windSpeedVar = Me.windSpeedVar
            .windGustVar = Me.windGustVar
            .conditionsVar = Me.conditionsVar
            .fileNameVar = Me.fileNameVar
            .abrvConds = Me.abrvConds
            .reportTime = Me.reportTime
            .downloadedTime = Me.downloadedTime
            .debugVar = Me.debugVar
            .remarks = Me.remarks
            .bIndVar = Me.bIndVar
        End With
        Return copy
    End Function

    ''' <summary>
    ''' Builds a report from raw report text; curTime supplies the year and month that the text's
    ''' day-hour-minute stamp lacks. Also used for the earlier report when working out the pressure
    ''' trend.
    ''' </summary>
    Public Sub New(ByVal stationVar As String, ByVal report As String, ByVal curTime As Date)
        setupReport(report, curTime, stationVar)
    End Sub


    ''' <summary>
    ''' The parse happens only when a day-hour-minute Z stamp is found; otherwise the report keeps
    ''' the initVars sentinels and valid() returns False. Each later group is optional, so a missing
    ''' group leaves its field at the sentinel.
    ''' </summary>
    Private Sub setupReport(ByVal metar As String, ByVal curTime As Date, ByVal stationVar As String)
        initVars()
        Me.stationVar = stationVar
        ' Matches the ddhhmmZ stamp, e.g. 121853Z gives day 12, 18:53 UTC.
        Dim timeRegex As New Regex("\b(\d{2})(\d{2})(\d{2})Z\b")
        Dim timeMatch As Match = timeRegex.Match(metar)
        If timeMatch.Success Then
            ' downloadedTime is local clock time and feeds upToDate's five-minute rule.
            Me.downloadedTime = Now
            Dim day, year, month, hours, minutes As Integer
            year = curTime.Year
            month = curTime.Month
            day = Convert.ToInt32(timeMatch.Groups(1).Value)
            hours = Convert.ToInt32(timeMatch.Groups(2).Value)
            minutes = Convert.ToInt32(timeMatch.Groups(3).Value)
            ' If the day does not exist in curTime's month (for example day 31 when curTime is in
            ' a 30-day month), the constructor throws and the previous month is tried instead.
            Try
                Me.reportTime = New Date(year, month, day, hours, minutes, 0)
            Catch e As ArgumentOutOfRangeException
                month -= 1
                Me.reportTime = New Date(year, month, day, hours, minutes, 0)
            End Try

            ' A stamp dated later than curTime must belong to an earlier month: day 28 with
            ' curTime on the 2nd gives a time in the future, so it is moved back one month at a
            ' time until it is not after curTime.
            While Me.reportTime > curTime
                Me.reportTime = Me.reportTime.AddMonths(-1)
            End While

            ' Removes the station ID so its letters cannot be matched as weather, sky or wind
            ' codes further on.
            metar = metar.Replace(Me.stationVar, "")
            ' The lazy first group stops at the first RMK, so group 1 is the body and group 2 is
            ' RMK to the end; with no RMK, group 1 is the whole text and group 2 is empty.
            Dim remarksRegex As New Regex("(.+?)(RMK.*?)?$")
            Dim remarksMatch As Match = remarksRegex.Match(metar)
            If remarksMatch.Success Then
                metar = remarksMatch.Groups(1).ToString
                Me.remarks = remarksMatch.Groups(2).ToString
            End If

            Me.debugVar = metar

            ' Wind group as direction (three digits or VRB), speed in knots and an optional gust,
            ' e.g. 27015G25KT gives 270 degrees, 15 knots and a 25-knot gust.
            Dim windRegex As New Regex("\b(\d{3}|VRB)(\d{1,3})(?:G(\d{2,3}))?KT\b")
            Dim windMatch As Match = windRegex.Match(metar)
            If windMatch.Success Then
                Dim windDir As String = windMatch.Groups(1).Value
                If windDir = "VRB" Then
                    ' VRB is stored as the out-of-range direction 400, which calmWind and
                    ' WindDirShort test for.
                    windDir = 400
                End If
                Me.windDirVar = Convert.ToDouble(windDir)
                ' Knots to mph: 15 knots becomes 17 and a 25-knot gust becomes 29.
                Me.windSpeedVar = toMph(Convert.ToInt32(windMatch.Groups(2).Value))
                If windMatch.Groups(3).Success Then
                    Me.windGustVar = toMph(Convert.ToInt32(windMatch.Groups(3).Value))
                End If
            End If
            ' Temperature/dewpoint in whole Celsius with M for minus, e.g. M05/M12.
            Dim tempDewRegex As New Regex("\b(M)?\d{2}/(M)?\d{2}\b")
            Dim tempDewMatch As Match = tempDewRegex.Match(metar)
            If tempDewMatch.Success Then
                Dim tempDew As String = tempDewRegex.Match(metar).ToString
                ' The M becomes a minus sign and the string converts implicitly to Integer: "M05"
                ' becomes -5.
                Me.tempVar = tempDew.Split("/")(0).Replace("M", "-")
                Me.dewpointVar = tempDew.Split("/")(1).Replace("M", "-")
            End If
            Dim barRegex As New Regex("\bA\d{4}\b")
            Dim barMatch As Match = barRegex.Match(metar)
            If barMatch.Success Then
                Dim barStr As String = barRegex.Match(metar).ToString
                ' An altimeter group in hundredths of inches becomes a decimal string: A2992 gives
                ' "29.92".
                Me.barometerVar = barStr.Substring(1, 2) & "." & barStr.Substring(3)
            End If
            ' Optional whole miles, then an optional space-prefixed fraction, then SM: "2 1/2SM"
            ' gives groups "2" and " 1/2", and "10SM" gives only "10".
            Dim visMatch As Match = Regex.Match(metar, "(\d{1,3})?( [1-3]/[2-4])?SM")
            If visMatch.Success Then
                If visMatch.Groups(2).Success Then
                    Me.visibilityVar = visMatch.Groups(2).Value.Replace(" ", "")
                    ' The fraction is split on "/" and divided, then the whole miles are added: "
                    ' 1/2" with "2" gives 2.5, rounded to one decimal place.
                    Dim vis As Double = Convert.ToDouble(Me.visibilityVar.Split("/")(0)) / Convert.ToDouble(Me.visibilityVar.Split("/")(1))
                    If visMatch.Groups(1).Success Then
                        vis += Convert.ToDouble(visMatch.Groups(1).Value)
                    End If
                    vis = Math.Round(vis, 1)
                    Me.visibilityVar = vis.ToString
                Else
                    ' No fraction, so the whole-mile digits are stored as they stand (possibly an
                    ' empty string when only "SM" matched).
                    Me.visibilityVar = visMatch.Groups(1).Value
                End If
            End If

            ' Optional intensity, optional descriptor, up to four precipitation codes, then a
            ' final precipitation or obscuration code; the match is not word-anchored and one
            ' report can yield several matches.
            Dim precipRegex As New Regex("(\-|\+)?(MI|BC|BL|SH|TS|FZ|PR)?(DZ|RA|SN|SG|IC|PL|GR|GS)?(DZ|RA|SN|SG|IC|PL|GR|GS)?(DZ|RA|SN|SG|IC|PL|GR|GS)?(DZ|RA|SN|SG|IC|PL|GR|GS)?(DZ|RA|SN|SG|IC|PL|GR|GS|BR|FG|FU|VA|DU|SA|HZ|PO|FC|SS|DS)")
            Dim curWeather As New Weather(-1)
            With curWeather
                ' Thunderstorm in the vicinity is checked separately and appended as " TSVS" to
                ' the chosen weather string, so getWeather can switch to thunder variants.
                Dim tsrVSRegex As New Regex("\bTSVS\b")
                Dim tsrvs As String = ""
                If tsrVSRegex.Match(metar).Success Then
                    tsrvs = " TSVS"
                End If

                If precipRegex.Match(metar).Success Then
                    Dim matches As MatchCollection = precipRegex.Matches(metar)
                    For i As Integer = 0 To matches.Count - 1
                        Dim weatherStr As String = matches(i).ToString
                        Dim tmpWeather As Weather = getWeather(weatherStr)
                        ' Ranks are compared without the TSVS suffix; the winner is then rebuilt
                        ' with it, so its final rank can differ from the rank used in the
                        ' comparison.
                        If tmpWeather.rank > curWeather.rank Then
                            curWeather = getWeather(weatherStr & tsrvs)
                        End If
                    Next
                End If



                ' Sky cover codes with optional heights in hundreds of feet; these ranks (0 to 4)
                ' are lower than every precipitation rank, so any weather match above outranks
                ' cloud cover.
                Dim skyRegex As New Regex("(SKC|CLR|FEW|SCT|BKN|OVC)(\d{3})?")
                If skyRegex.Match(metar).Success Then
                    Dim matches As MatchCollection = skyRegex.Matches(metar)
                    For i As Integer = 0 To matches.Count - 1
                        ' Only the first layer that has a height sets the ceiling, whatever its
                        ' cover type: "BKN035" gives "035" & "00", which converts to 3500 feet.
                        If matches(i).Groups(2).Success AndAlso Me.ceilingVar = -1 Then
                            Me.ceilingVar = (matches(i).Groups(2).ToString & "00")
                        End If
                        Dim weatherStr As String = matches(i).Groups(1).ToString
                        Dim tmpWeather As Weather = getSky(weatherStr)
                        If tmpWeather.rank > curWeather.rank Then
                            curWeather = getSky(weatherStr)
                        End If
                    Next
                Else
                    ' With no cover code, a vertical-visibility group such as VV002 still sets the
                    ' ceiling (200 feet).
                    skyRegex = New Regex("VV(\d{3})")
                    If skyRegex.Match(metar).Success Then
                        Me.ceilingVar = (skyRegex.Match(metar).Groups(1).Value() & "00")
                    End If
                End If

                ' If neither weather nor sky matched, curWeather still holds the -1 starting
                ' record, whose strings are Nothing, and valid() then returns False.
                Me.conditionsVar = curWeather.conditions
                Me.currentConditionsVar = curWeather.currentConds
                Me.abrvConds = curWeather.abrevCond
                Me.fileNameVar = curWeather.fileName

            End With
        End If
    End Sub

    ''' <summary>
    ''' Sentinels that valid() tests for; called at the start of both public parse paths so a reused
    ''' parse never carries old values.
    ''' </summary>
    Private Sub initVars()
        Me.ceilingVar = -1
        Me.tempVar = -100
        Me.dewpointVar = -100
        Me.windSpeedVar = -1
        Me.barometerVar = String.Empty
        Me.bIndVar = String.Empty

    End Sub


    ''' <summary>
    ''' Downloads recent reports for the station and parses the first one; a second one, when
    ''' present, is used only for the pressure trend.
    ''' </summary>
    Public Sub New(ByVal stationVar As String)
        initVars()
        Dim wc As New WebDownload("http://adds.aviationweather.gov/metars/index.php?submit=1&chk_metars=on&chk_tafs=off&station_ids=" & stationVar & "&hoursStr=4")
        wc.download(False)
        ' A not-found response becomes InvalidStationException; any other download failure
        ' rethrows the WebDownload's stored exception.
        If Not wc.succeeded Then
            If wc.notFound Then
                Throw New InvalidStationException(stationVar)
            End If
            Throw wc.FailEx
        End If
        ' Reads the page's generation time, given as HHMM UTC then day, English month name and
        ' year; this becomes curTime for setupReport. Without it nothing is parsed.
        Dim timeRegex As New Regex("Output produced by METARs form \((\d{2})(\d{2})&#160;UTC&nbsp;(\d{1,2} (?:January|February|March|April|May|June|July|August|September|October|November|December) \d{4})")
        Dim m As Match = timeRegex.Match(wc.Reply)
        If m.Success Then
            Dim metar As String
            ' Invariant culture so the English month name parses whatever the machine's locale is;
            ' hours and minutes are then added to midnight of that day.
            Dim tmpDate As Date = DateTime.Parse(m.Groups(3).Value, Globalization.CultureInfo.InvariantCulture)
            tmpDate = tmpDate.AddHours(Convert.ToDouble(m.Groups(1).Value))
            tmpDate = tmpDate.AddMinutes(Convert.ToDouble(m.Groups(2).Value))

            Dim reg As Regex
            ' Singleline lets each report span line breaks inside its font block; the breaks are
            ' removed before parsing.
            reg = New Regex("<FONT FACE=""Monospace,Courier"">(.+?)</FONT><BR>", RegexOptions.Singleline)
            Dim reports As MatchCollection
            reports = reg.Matches(wc.Reply)

            ' The page can return normally yet hold this message, so it is checked in addition to
            ' the not-found status.
            Dim inv As Match = New Regex("you did not enter any valid ICAO airport abbreviations").Match(wc.Reply)
            If inv.Success Then
                Throw New InvalidStationException(stationVar)
            End If

            If reports.Count > 0 AndAlso reports(0).Groups(1).Success Then
                metar = reports(0).Groups(1).Value
                metar = metar.Replace(vbLf, "")
                metar = metar.Replace(vbCr, "")
                Me.setupReport(metar, tmpDate, stationVar)
                If reports.Count > 1 Then
                    metar = reports(1).Groups(1).Value
                    metar = metar.Replace(vbLf, "")
                    metar = metar.Replace(vbCr, "")
                    ' The second block is parsed as the earlier report with the same reference
                    ' time, and its pressure is compared with the current one.
                    Dim earlierReport As New WeatherReport(stationVar, metar, tmpDate)
                    ' The trend is set only when both reports have a pressure: earlier 30.01 and
                    ' current 29.92 gives F, the reverse gives R, equal values give S.
                    If Not (earlierReport.Barometer.Equals(String.Empty)) AndAlso Not (Me.Barometer.Equals(String.Empty)) Then
                        If Convert.ToDouble(earlierReport.Barometer) > Convert.ToDouble(Me.Barometer) Then
                            Me.bIndVar = "F"
                        ElseIf Convert.ToDouble(earlierReport.Barometer) < Convert.ToDouble(Me.Barometer) Then
                            Me.bIndVar = "R"
                        Else
                            Me.bIndVar = "S"
                        End If
                    End If
                End If

                If Me.bIndVar = String.Empty Then
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only when the time was parsed, every sentinel set by initVars has been replaced,
    ''' condition text exists and the report is not expired (expiry is ignored when Startup.debug is
    ''' set).
    ''' </summary>
    Public Function valid() As Boolean
        ' The function's name is used as its result variable; reportTime equal to Nothing means
        ' the default Date, i.e. no stamp was parsed.
        Valid = (Me.reportTime <> Nothing AndAlso Not (Me.expired AndAlso Not Startup.debug))
        Valid = Valid AndAlso Me.tempVar <> -100
        Valid = Valid AndAlso Me.dewpointVar <> -100
        Valid = Valid AndAlso Me.windSpeedVar <> -1
        Valid = Valid AndAlso Me.conditionsVar IsNot Nothing
        Valid = Valid AndAlso Me.barometerVar IsNot Nothing
        Valid = Valid AndAlso Me.visibilityVar IsNot Nothing

    End Function
    ''' <summary>
    ''' A report counts as expired once its UTC time plus 2 hours 10 minutes, converted through
    ''' Startup.localTimeFromUTC, is earlier than the local clock.
    ''' </summary>
    Private Function expired() As Boolean
        Return (Startup.localTimeFromUTC(Me.reportTime.AddHours(2).AddMinutes(10)) < Now)
    End Function

    ''' <summary>
    ''' False when no time was parsed. Otherwise, outside debug mode, the report is stale only when
    ''' both the observation is at least 15 minutes old and the download is at least 5 minutes old;
    ''' either being recent keeps it current.
    ''' </summary>
    Public Function upToDate() As Boolean
        Return Not ((Me.reportTime = Nothing) OrElse (Not Startup.debug AndAlso (Startup.localTimeFromUTC(Me.reportTime.AddMinutes(15)) <= Now AndAlso Me.downloadedTime.AddMinutes(5) <= Now)))
    End Function

    ''' <summary>
    ''' Maps a cover code to a candidate: OVC 4, BKN 3, SCT 2, FEW 1, CLR and SKC 0; any other code
    ''' returns an empty record with rank 0.
    ''' </summary>
    Private Function getSky(ByVal cond As String) As Weather
        Dim tmp As New Weather
        Select Case cond
            Case "OVC"
                tmp.rank = 4
                tmp.conditions = "Cloudy"
                tmp.currentConds = "Cloudy"
                tmp.abrevCond = "Cloudy"
                tmp.fileName = "Cloudy"
                Return tmp
            Case "BKN"
                tmp.rank = 3
                tmp.currentConds = "Mostly Cloudy"
                tmp.conditions = "Mostly Cloudy"
                tmp.abrevCond = "M Cloudy"
                tmp.fileName = "MostlyCloudy1"
                Return tmp
            Case "SCT"
                tmp.rank = 2
                tmp.conditions = "Partly Cloudy"
                tmp.currentConds = "Partly Cloudy"
                tmp.abrevCond = "P Cloudy"
                tmp.fileName = "PartlyCloudy1"
                Return tmp
            Case "FEW"
                tmp.rank = 1
                tmp.conditions = "Fair"
                tmp.abrevCond = "Fair"
                tmp.currentConds = "Fair"
                tmp.fileName = "PartlyCloudy1"
                Return tmp
            Case "CLR"
                Return Me.clearSky()
            Case "SKC"
                Return Me.clearSky()
            Case Else
                Return tmp
        End Select
    End Function

    Private Function clearSky() As Weather
        Dim tmp As New Weather
        tmp.rank = 0
        tmp.conditions = "Clear"
        tmp.currentConds = "Clear"
        tmp.fileName = "Clear1"
        tmp.abrevCond = "Clear"
        Return tmp
    End Function

    ''' <summary>
    ''' Strips flags off a matched weather string, then selects on what remains. The Replace calls
    ''' act anywhere in the string, not only at the start, so "-SHRA" sets weaker and showers and
    ''' reduces to "RA".
    ''' </summary>
    Private Function getWeather(ByVal cond As String) As Weather
        Dim openThunder As Boolean = Regex.Match(cond, "\bTSVS\b").Success
        ' The suffix appended by setupReport is removed after being detected, so it cannot affect
        ' the code lookup.
        cond = cond.Replace(" TSVS", "")
        Dim stronger As Boolean = cond.StartsWith("+")
        Dim weaker As Boolean = cond.StartsWith("-")
        cond = cond.Replace("-", "")
        cond = cond.Replace("+", "")
        Dim blowing As Boolean = cond.StartsWith("BL")
        Dim drifting As Boolean = cond.StartsWith("DR")
        cond = cond.Replace("BL", "")
        cond = cond.Replace("DR", "")
        Dim freezing As Boolean = cond.StartsWith("FZ")
        cond = cond.Replace("FZ", "")
        Dim showers As Boolean = cond.StartsWith("SH")
        cond = cond.Replace("SH", "")
        ' Snow grains and ice crystals are treated as snow from here on.
        cond = cond.Replace("SG", "SN")
        cond = cond.Replace("IC", "SN")
        cond = cond.Replace("BC", "")
        cond = cond.Replace("MI", "")

        Dim curWeather As New Weather
        With curWeather
            ' Intensity is tested before showers, so "-SHRA" yields Light Rain with rank 7, while
            ' "SHRA" with no sign reaches the showers branch and gets rank 6; the showers check's
            ' Not stronger is always true there, since stronger cases have already returned.
            Select Case cond
                Case "SN", "SNBR" 'Snow
                    .rank = 7

                    If openThunder Then
                        .rank = 7
                        .conditions = "Snow with Thunder"
                        .currentConds = "Snow & Thunder"
                        .fileName = "ThunderSnow"
                        .abrevCond = "T Snow"
                        Return curWeather
                    End If

                    If blowing Then
                        .rank = 4
                        .conditions = "Blowing Snow"
                        .currentConds = "Blowing Snow"
                        .abrevCond = "Blo Snow"
                        .fileName = "WindySnow"
                        Return curWeather
                    End If


                    ' Light snow and heavy snow keep rank 7 from the line above; only blowing snow
                    ' drops to 4 and flurries to 6.
                    If weaker Then
                        .conditions = "Light Snow"
                        .currentConds = "Light Snow"
                        .abrevCond = "Lgt Snow"
                        .fileName = "SnowShowers"
                        Return curWeather
                    ElseIf stronger Then
                        .conditions = "Heavy Snow"
                        .currentConds = "Heavy Snow"
                        .abrevCond = "Hvy Snow"
                        .fileName = "Snow"
                        Return curWeather
                    End If

                    If showers AndAlso Not stronger Then
                        .rank = 6
                        .conditions = "Flurries"
                        .currentConds = "Snow Flurries"
                        .abrevCond = "Flurries"
                        .fileName = "SnowShowers"
                        Return curWeather
                    End If
                    'Lastly add plain old snow
                    .conditions = "Snow"
                    .currentConds = "Snow"
                    .abrevCond = "Snow"
                    .fileName = "Snow"
                    Return curWeather
                ' Freezing is tested inside each intensity branch, so "+FZRA" gives Heavy Freezing
                ' Rain and "FZRA" with no sign reaches the plain Freezing Rain branch.
                Case "RA", "RABR", "RADZ", "DZRA"
                    .rank = 7
                    If weaker Then
                        If freezing Then
                            .conditions = "Light Freezing Rain"
                            .currentConds = "Freezing Rain"
                            .abrevCond = "Frz Rain"
                            .fileName = "FreezingRain"
                            Return curWeather
                        End If
                        .conditions = "Light Rain"
                        .currentConds = "Light Rain"
                        .abrevCond = "Lgt Rain"
                        .fileName = "Showers"
                        Return curWeather
                    ElseIf stronger Then
                        If freezing Then
                            .conditions = "Heavy Freezing Rain"
                            .currentConds = "Freezing Rain"
                            .abrevCond = "Frz Rain"
                            .fileName = "FreezingRain"
                            Return curWeather
                        End If
                        .conditions = "Heavy Rain"
                        .currentConds = "Heavy Rain"
                        .abrevCond = "Hvy Rain"
                        .fileName = "Rain"
                        Return curWeather
                    End If

                    If showers AndAlso Not stronger Then
                        .rank = 6
                        .conditions = "Light Rain"
                        .currentConds = "Light Rain"
                        .abrevCond = "Lgt Rain"
                        .fileName = "Showers"
                        Return curWeather
                    End If

                    If freezing Then
                        .conditions = "Freezing Rain"
                        .currentConds = "Freezing Rain"
                        .abrevCond = "Frz Rain"
                        .fileName = "FreezingRain"
                        Return curWeather
                    End If

                    .conditions = "Rain"
                    .currentConds = "Rain"
                    .abrevCond = "Rain"
                    .fileName = "Rain"
                    Return curWeather

                Case "PL"
                    .rank = 7
                    .abrevCond = "Sleet"
                    .fileName = "Sleet"
                    If weaker Then
                        .conditions = "Light Sleet"
                        .currentConds = "Light Sleet"
                        Return curWeather
                    ElseIf stronger Then
                        .conditions = "Heavy Sleet"
                        .currentConds = "Heavy Sleet"
                        Return curWeather
                    End If
                    .conditions = "Sleet"
                    .currentConds = "Sleet"
                    Return curWeather
                Case "RASN", "DZSN"
                    .rank = 7
                    .abrevCond = "Rain/Snow"
                    .fileName = "RainSnow"
                    .conditions = "Rain and Snow"
                    .currentConds = "Rain & Snow"
                    Return curWeather
                Case "SNRA", "SNDZ"
                    .rank = 7
                    .abrevCond = "Rain/Snow"
                    .fileName = "RainSnow"
                    .conditions = "Rain and Snow"
                    .currentConds = "Rain & Snow"
                    Return curWeather
                ' Any two- or three-way mix involving ice pellets becomes the single wintry mix
                ' record.
                Case "SNPL", "PLSN", "RAPL", "PLRA", "DZPL", "PLDZ", "PLSNRA", "PLRASN", "RAPLSN", "RASNPL", "SNPLRA", "SNRAPL"
                    Return mixPcpn()

                ' TS is not stripped above, so thunderstorm codes reach their own cases; "+TSRA"
                ' gives Heavy Rain with Thunder.
                Case "TSRA"
                    .rank = 7
                    If stronger Then
                        .conditions = "Heavy Rain with Thunder"
                        .currentConds = "Heavy T'Storm"
                    ElseIf weaker Then
                        .conditions = "Light Rain with Thunder"
                        .currentConds = "T'Storm"
                    Else
                        .conditions = "Rain with Thunder"
                        .currentConds = "T'Storm"
                    End If
                    .fileName = "TStorm"
                    .abrevCond = "T Storm"
                    Return curWeather
                Case "TSBR"
                    .rank = 6
                    .conditions = "Thunder with Fog"
                    .currentConds = "Thunder & Fog"
                    .fileName = "Thunder"
                    .abrevCond = "Thunder"
                    Return curWeather
                Case "TSSH"
                    .rank = 7
                    .fileName = "TStorm"
                    .abrevCond = "T Storm"
                    If stronger Then
                        .conditions = "Heavy Rain Showers with Thunder"
                        .currentConds = "Heavy T'Storm"
                    ElseIf weaker Then
                        .conditions = "Light Rain Showers with Thunder"
                        .currentConds = "T'Storm"
                    Else
                        .conditions = "Rain Showers with Thunder"
                        .currentConds = "T'Storm"
                    End If
                    Return curWeather
                Case "TSSN"
                    .rank = 7
                    .conditions = "Thunder Snow"
                    .currentConds = "Thunder & Snow"
                    .fileName = "ThunderSnow"
                    .abrevCond = "T Snow"
                    Return curWeather
                ' Drizzle, like the obscurations below, becomes plain Thunder (rank 6) when a TSVS
                ' suffix was attached.
                Case "DZ"
                    If openThunder Then
                        Return Me.thunder
                    End If
                    .rank = 6
                    If freezing Then
                        .conditions = "Freezing Drizzle"
                        .currentConds = "Freezing Drizzle"
                        .fileName = "FreezingRain"
                        .abrevCond = "Frz Drzl"
                        Return curWeather
                    End If
                    .conditions = "Drizzle"
                    .currentConds = "Drizzle"
                    .fileName = "Showers"
                    .abrevCond = "Drizzle"
                    Return curWeather
                ' Mist and fog share one record of rank 5.
                Case "BR", "FG"
                    If openThunder Then
                        Return Me.thunder
                    End If
                    Return Me.fog

                Case "DU", "SA", "PO" 'Dusty, sandy, or dusty whirls (possibly creating dust devils)
                    If openThunder Then
                        Return Me.thunder
                    End If
                    Return Me.dust(blowing)
                Case "FU", "VA"
                    If openThunder Then
                        Return Me.thunder
                    End If
                    Return Me.smoke
                Case "HZ"
                    If openThunder Then
                        Return Me.thunder
                    End If


                    .rank = 5
                    .conditions = "Haze"
                    .currentConds = "Haze"
                    .abrevCond = "Haze"
                    .fileName = "Haze1"
                    Return curWeather
                ' Any remaining combination, e.g. three precipitation codes in an order not
                ' listed, throws, and the exception escapes the constructor with the stripped
                ' report text in its message.
                Case Else
                    Throw New ApplicationException("Unable to parse weather information from METAR report: " & Me.debugVar)
            End Select
        End With
    End Function
    Private Function smoke() As Weather
        Dim tmp As New Weather
        tmp.rank = 5
        tmp.conditions = "Smoke"
        tmp.currentConds = "Smoke"
        tmp.fileName = "Haze1"
        tmp.abrevCond = "Smoke"
        Return tmp
    End Function
    Private Function thunder() As Weather
        Return New Weather With {.rank = 6, .conditions = "Thunder", .currentConds = "Thunder", .fileName = "Thunder", .abrevCond = "Thunder"}
    End Function
    ''' <summary>
    ''' Blowing dust uses the windy image; otherwise dust shares the haze image.
    ''' </summary>
    Private Function dust(ByVal blowing As Boolean) As Weather
        Dim tmp As New Weather
        tmp.rank = 5
        If blowing Then
            tmp.conditions = "Blowing Dust"
            tmp.currentConds = "Blowing Dust"
            tmp.fileName = "Windy"
            tmp.abrevCond = "Blo Dust"
            Return tmp
        Else
            tmp.conditions = "Dust"
            tmp.currentConds = "Dust"
            tmp.fileName = "Haze1"
            tmp.abrevCond = "Dust"
            Return tmp
        End If
    End Function
    Private Function fog() As Weather
        Dim tmp As New Weather
        tmp.rank = 5
        tmp.conditions = "Fog"
        tmp.currentConds = "Fog"
        tmp.fileName = "Fog"
        tmp.abrevCond = "Fog"
        Return tmp
    End Function
    Private Function mixPcpn() As Weather
        Dim tmp As New Weather
        tmp.conditions = "Freezing Rain, Snow and Sleet"
        tmp.rank = 7
        tmp.fileName = "Mix"
        tmp.abrevCond = "Wntry Mix"
        tmp.currentConds = "Wintry Mix"
        Return tmp
    End Function


    ''' <summary>
    ''' Celsius to Fahrenheit, rounded to the nearest integer: -5 gives 23, 20 gives 68.
    ''' </summary>
    Private Function toF(ByVal temp As Integer) As Integer
        Return CType((temp * 9 / 5 + 32), Integer)
    End Function


    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so this is true when speed and direction are both zero,
    ''' or when the direction is the variable marker 400 at any speed.
    ''' </summary>
    Public Function calmWind() As Boolean
        Return Me.windSpeedVar = 0 AndAlso Me.windDirVar = 0 OrElse Me.windDirVar = 400
    End Function


    ''' <summary>
    ''' True when the Fahrenheit temperature is below 50; it does not look at the wind.
    ''' </summary>
    Public Function windChill() As Boolean
        Return Me.Temperature < 50
    End Function


    ''' <summary>
    ''' True when the temperature is above 79 F, or above 77 F with a heat index above both 78 and
    ''' the temperature itself.
    ''' </summary>
    Public Function heatIndex() As Boolean
        Return Not Me.T <= 79 OrElse Not (Me.T <= 77 OrElse Me.HeatIndexValue <= 78 OrElse Me.HeatIndexValue <= Me.T)

    End Function


    ''' <summary>
    ''' Relative humidity in percent, as the heat-index polynomial expects.
    ''' </summary>
    Private ReadOnly Property RH() As Double
        Get
            Return Me.Humidity
        End Get
    End Property


    Private ReadOnly Property T() As Integer
        Get
            Return Me.Temperature
        End Get
    End Property
    Public ReadOnly Property HeatIndexValue() As Integer
        Get
            ' Heat index polynomial in Fahrenheit temperature and percent humidity, rounded by
            ' Convert.ToInt32 to the nearest integer (ties go to the even number).
            Dim hv As Decimal = 16.923 + 0.185212 * Me.T + 5.37941 * Me.RH - 0.100254 * Me.T * Me.RH + 0.00941695 * Me.T ^ 2 + 0.00728898 * Me.RH ^ 2 + 0.000345372 * Me.T ^ 2 * Me.RH - 0.000814971 * Me.T * Me.RH ^ 2 + 0.0000102102 * Me.T ^ 2 * Me.RH ^ 2 - 0.000038646 * Me.T ^ 3 + 0.0000291583 * Me.RH ^ 3 + 0.00000142721 * Me.T ^ 3 * Me.RH + 0.000000197483 * Me.T * Me.RH ^ 3 - 0.0000000218429 * Me.T ^ 3 * Me.RH ^ 2 + 0.000000000843296 * Me.T ^ 2 * Me.RH ^ 3 - 0.0000000000481975 * Me.T ^ 3 * Me.RH ^ 3
            Return Convert.ToInt32(hv)
        End Get
    End Property

    Public ReadOnly Property WindChillValue() As Integer
        Get
            ' Wind chill in F from the Fahrenheit temperature and wind in mph: 20 F at 15 mph
            ' gives about 6. Calm or variable wind, or speed 1 mph or less, returns the
            ' temperature unchanged.
            If Not Me.calmWind AndAlso Me.WindSpeed > 1 Then
                Dim chillValue As Decimal = 35.74 + 0.6215 * Me.Temperature - 35.74 * Me.WindSpeed ^ 0.16 + 0.4275 * Me.Temperature * Me.WindSpeed ^ 0.16
                Return Convert.ToInt32(chillValue)
            Else
                Return Me.Temperature
            End If
        End Get
    End Property

    ''' <summary>
    ''' A gust counts only when the wind is not calm or variable by calmWind's test.
    ''' </summary>
    Public Function windGust() As Boolean
        Return Not Me.calmWind AndAlso Me.windGustVar <> 0
    End Function

    ''' <summary>
    ''' Knots to mph using 6076 feet per nautical mile over 5280 per statute mile, rounded to the
    ''' nearest integer.
    ''' </summary>
    Private Function toMph(ByVal knots As Integer) As Integer
        Return CType(knots * 6076 / 5280, Integer)
    End Function

    ''' <summary>
    ''' Folds the 16-point direction to 8 points by mapping each three-letter point to the
    ''' intercardinal it contains; N, E, S, W, VRB and the intercardinals pass through.
    ''' </summary>
    Public ReadOnly Property WindDirTruncated() As String
        Get
            Select Case Me.WindDirShort
                Case "WNW", "NNW"
                    Return "NW"
                Case "WSW", "SSW"
                    Return "SW"
                Case "ESE", "SSE"
                    Return "SE"
                Case "NNE", "ENE"
                    Return "NE"
                Case Else
                    Return Me.WindDirShort
            End Select
        End Get
    End Property

    ''' <summary>
    ''' 22.5-degree sectors centred on each compass point, upper bound inclusive: 11.25 gives N,
    ''' 11.26 gives NNE, 270 gives W; 400 is the variable marker.
    ''' </summary>
    Public ReadOnly Property WindDirShort() As String
        Get
            If Me.windDirVar = 400 Then
                Return "VRB"
            ElseIf (Me.windDirVar > (360 - 11.25) AndAlso Me.windDirVar <= 360) OrElse (Me.windDirVar >= 0 AndAlso Me.windDirVar <= 11.25) Then
                Return "N"
            ElseIf Me.windDirVar > 11.25 AndAlso Me.windDirVar <= 33.75 Then
                Return "NNE"
            ElseIf Me.windDirVar > 33.75 AndAlso Me.windDirVar <= 56.25 Then
                Return "NE"
            ElseIf Me.windDirVar > 56.25 AndAlso Me.windDirVar <= 78.75 Then
                Return "ENE"
            ElseIf Me.windDirVar > 78.75 AndAlso Me.windDirVar <= 101.25 Then
                Return "E"
            ElseIf Me.windDirVar > 101.25 AndAlso Me.windDirVar <= 123.75 Then
                Return "ESE"
            ElseIf Me.windDirVar > 123.75 AndAlso Me.windDirVar <= 146.25 Then
                Return "SE"
            ElseIf Me.windDirVar > 146.25 AndAlso Me.windDirVar <= 168.75 Then
                Return "SSE"
            ElseIf Me.windDirVar > 168.75 AndAlso Me.windDirVar <= 191.25 Then
                Return "S"
            ElseIf Me.windDirVar > 191.25 AndAlso Me.windDirVar <= 213.75 Then
                Return "SSW"
            ElseIf Me.windDirVar > 213.75 AndAlso Me.windDirVar <= 236.25 Then
                Return "SW"
            ElseIf Me.windDirVar > 236.25 AndAlso Me.windDirVar <= 258.75 Then
                Return "WSW"
            ElseIf Me.windDirVar > 258.75 AndAlso Me.windDirVar <= 281.25 Then
                Return "W"
            ElseIf Me.windDirVar > 281.25 AndAlso Me.windDirVar <= 303.75 Then
                Return "WNW"
            ElseIf Me.windDirVar > 303.75 AndAlso Me.windDirVar <= 326.25 Then
                Return "NW"
            ElseIf Me.windDirVar > 326.25 AndAlso Me.windDirVar <= 348.75 Then
                Return "NNW"
            End If
        End Get

    End Property

    ''' <summary>
    ''' Spells out WindDirShort; a direction that gets no short form also gets no long form.
    ''' </summary>
    Public ReadOnly Property WindDirLong() As String
        Get
            Select Case Me.WindDirShort
                Case "VRB"
                    Return "Variable"
                Case "N"
                    Return "North"
                Case "NNE"
                    Return "North-Northeast"
                Case "NE"
                    Return "Northeast"
                Case "ENE"
                    Return "East-Northeast"
                Case "E"
                    Return "East"
                Case "ESE"
                    Return "East-Southeast"
                Case "SE"
                    Return "Southeast"
                Case "SSE"
                    Return "South-Southeast"
                Case "S"
                    Return "South"
                Case "SSW"
                    Return "South-Southwest"
                Case "SW"
                    Return "Southwest"
                Case "WSW"
                    Return "West-Southwest"
                Case "W"
                    Return "West"
                Case "WNW"
                    Return "West-Northwest"
                Case "NW"
                    Return "Northwest"
                Case "NNW"
                    Return "North-Northwest"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Relative humidity from the ratio of vapour pressures at dewpoint and air temperature, both
    ''' in Celsius: 20 C with a 10 C dewpoint gives about 53 percent.
    ''' </summary>
    Private Function getHumidity() As Integer
        Dim h, tp As Decimal
        h = 6.112 * 10 ^ (7.5 * Me.dewpointVar / (Me.dewpointVar + 237.7))
        tp = 6.112 * 10 ^ (7.5 * Me.tempVar / (Me.tempVar + 237.7))
        Return Math.Round(h / tp * 100, 0)


    End Function

    Public ReadOnly Property Conditions() As String
        Get
            Return Me.conditionsVar
        End Get
    End Property

    Public ReadOnly Property CurrentConditions() As String
        Get
            Return Me.currentConditionsVar
        End Get
    End Property

    Public ReadOnly Property ShortConditions() As String
        Get
            Return Me.abrvConds
        End Get
    End Property

    Public ReadOnly Property Image() As String
        Get
            Return Me.fileNameVar
        End Get
    End Property

    Public ReadOnly Property Barometer() As String
        Get
            Return Me.barometerVar
        End Get
    End Property


    ''' <summary>
    ''' F, R or S from the constructor that downloads, otherwise String.Empty.
    ''' </summary>
    Public ReadOnly Property BarometerTrend() As String
        Get
            Return Me.bIndVar
        End Get
    End Property

    Public ReadOnly Property Humidity() As Integer
        Get
            Return Me.getHumidity
        End Get
    End Property


    ''' <summary>
    ''' Feet above ground, or -1 when no height group was found.
    ''' </summary>
    Public ReadOnly Property Ceiling() As Integer
        Get
            Return Me.ceilingVar
        End Get
    End Property

    ''' <summary>
    ''' Statute miles as text, e.g. "2.5" or "10"; Nothing when no SM group was found.
    ''' </summary>
    Public ReadOnly Property Visibility() As String
        Get
            Return Me.visibilityVar
        End Get
    End Property

    ''' <summary>
    ''' Converted from the stored Celsius value on every read.
    ''' </summary>
    Public ReadOnly Property Temperature() As Integer
        Get
            Return Me.toF(Me.tempVar)
        End Get
    End Property
    Public ReadOnly Property Dewpoint() As Integer
        Get
            Return Me.toF(Me.dewpointVar)
        End Get
    End Property
    Public ReadOnly Property WindSpeed() As Integer
        Get
            Return Me.windSpeedVar
        End Get
    End Property
    Public ReadOnly Property WindGustSpeed() As Integer
        Get
            Return Me.windGustVar
        End Get
    End Property
    ''' <summary>
    ''' UTC time of the observation, or the default Date when no stamp was parsed.
    ''' </summary>
    Public ReadOnly Property Time() As Date
        Get
            Return Me.reportTime
        End Get
    End Property


End Class
