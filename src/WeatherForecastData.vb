Imports System.Text.RegularExpressions

Public Class ForecastException : Inherits System.ApplicationException
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

'A class which holds all the forecast data for a particular geographic NWS forecast zone in a parsed
'format.  Forecast data for only one zone can be held in a instantiated object.
<Serializable()> _
Public Class WeatherForecastData
    Implements ICloneable
    'Times that data was issued and downloaded
    Private downloadedTime, issueTime, issueTimeUTC, expireTime As DateTime
    'Collections of weather forecast data broken into bulletins/short terms/etc and periods
    ' ex. .FORECAST WEDNESDAY THROUGH SATURDAY...  is a period
    ' which is semi-duplicated as "WEDNESDAY ... " "THURSDAY ... " "FRIDAY ..." "SATURDAY ..."
    'This allows the program to quickly find, say, Wednesdays data without losing the information
    'contained in the Wednesday through Saturday header
    Private warnings() As String
    Private forecasts(), forecastsDays() As String
    Private today, state, zone As String

    'A constructor for an uninitialized WeatherForecastData object, which should be temporary
    Public Sub New()
        ' Single empty slots keep index 0 valid for unPopulated and warningsIssued; failed stays
        ' True because nothing has been downloaded.
        ReDim warnings(0)
        ReDim forecasts(0)
        ReDim forecastsDays(0)
        failed = True
    End Sub
    'Usual constructor
    Public Sub New(ByVal state As String, ByVal zone As String)
        ' Lower-cased once for the download path. The download then runs inside the constructor
        ' and can throw.
        state = state.ToLower
        Me.state = state
        Me.zone = zone
        'Begin downloading
        downloadZoneForecast()
    End Sub
    'If failed (Usually due to a bad zone code or failed internet connection), the WeatherForecastData 
    'object is invalid and this variable is set to true
    Private failed As Boolean

    'Returns the number of hours away from UTC/GMT that a given abbrevation is
    Private Function issueTimeZone(ByVal tz As Char, ByVal daylight As Boolean) As Integer
        Dim hrsOffset As Integer
        Select Case tz
            Case "A"        'Don't ask me why its "A" or militry time.  NWS must like the letters of the alphabet
                hrsOffset = AstronomicalData.PlaceTimeZone.Atlantic
            Case "E"
                hrsOffset = AstronomicalData.PlaceTimeZone.Eastern
            Case "C"
                hrsOffset = AstronomicalData.PlaceTimeZone.Central
            Case "M"
                hrsOffset = AstronomicalData.PlaceTimeZone.Mountain
            Case "P"
                hrsOffset = AstronomicalData.PlaceTimeZone.Pacific
            Case "H"
                hrsOffset = AstronomicalData.PlaceTimeZone.Hawaii
            Case Else
                ' The header pattern lets only these six letters through.
                Throw New ArgumentException("The specified timezone parameter (" & tz & ") is invalid." & zoneInfo)
        End Select
        ' Daylight time moves the offset one hour toward UTC: EDT is -4, PDT is -7.
        If daylight Then
            Return hrsOffset + 1
        Else
            Return hrsOffset
        End If
    End Function

    'Pads, formats, and cleans up a line of a warning to make it pretty
    Private Function formatWarningLine(ByVal theLine As String) As String
        ' Trimming is needed because the wrapping loop starts each line with a space.
        While theLine.StartsWith(" ")
            theLine = theLine.Substring(1, theLine.Length - 1)
        End While
        While theLine.EndsWith(" ")
            theLine = theLine.Substring(0, theLine.Length - 1)
        End While

        ' Centres the line in 30 columns; the asterisks make 32. Example: an 11-character line
        ' leaves 19 spaces, 10 on the left and 9 on the right. Lines of 30 or more characters come
        ' out unpadded because PadLeft and PadRight ignore widths below the length.
        Dim padding As Integer = Math.Floor((30 - theLine.Length) / 2)
        If ((30 - theLine.Length) Mod 2) = 0 Then
            theLine = theLine.PadLeft(theLine.Length + padding)
        Else
            theLine = theLine.PadLeft(theLine.Length + 1 + padding)
        End If
        theLine = theLine.PadRight(theLine.Length + padding)
        theLine = "*" & theLine & "*"
        Return theLine
    End Function

    'This is the real workhorse function of the class.  It downloads information including
    'forecasts, warnings, and issue time from the NWS and parses it into the
    'warnings, forecasts and forecastsDays arrays.
    Private Sub downloadZoneForecast()
        ' Reset before downloading so a reused object never mixes old and new periods. Every early
        ' exit below leaves these single empty slots, which badData and unPopulated treat as no
        ' data.
        ReDim warnings(0)
        ReDim forecasts(0)
        ReDim forecastsDays(0)
        failed = False
        Dim matchHeaderRegex As Match
        'Begin downloading and check if the state/zone is okay
        Dim zoneDownload As WebDownload = New WebDownload("http://weather.noaa.gov/pub/data/forecasts/zone/" & state & "/" & state & "z" & zone & ".txt")
        ' A missing file means a bad state or zone; any other failure rethrows the download's own
        ' exception.
        zoneDownload.download(False)
        If Not zoneDownload.succeeded Then
            If zoneDownload.notFound Then
                Throw New ForecastException("Zone does not exist:" & zoneInfo)
            Else
                Throw zoneDownload.FailEx
            End If
        End If

        'Become assured we actually got some data and set variables to begin parsing
        downloadedTime = Now
        today = Now.DayOfWeek.ToString
        Dim foreCastStr As String = zoneDownload.Reply

        'Match and extract issuance time and expire time, then adjust it to local time
        Dim headerRegex As New Regex("^(\d{1,2})(\d{2}) (AM|PM) (A|E|C|M|P|H)(S|D)T (?:MON|TUE|WED|THU|FRI|SAT|SUN) (JAN|FEB|MAR|APR|MAY|JUN|JUL|AUG|SEP|OCT|NOV|DEC) (\d{1,2}) (\d{4})(?:\.{3})?", RegexOptions.Multiline)
        matchHeaderRegex = headerRegex.Match(foreCastStr)
        Dim hour, min As Integer
        Dim ampm, tzone, month As String
        Dim hoursOffset, isDaylight, day, year As Integer
        'Group 1, 2, 3: time
        'Group 4: time zone e.g., E
        'Group 5: S=standard, D=daylight
        'Group 6, 7, 8: month, day, year
        If matchHeaderRegex.Success Then
            ' The hour takes one or two digits and the minutes the last two: 1015 is 10:15 and 345
            ' is 3:45.
            hour = matchHeaderRegex.Groups(1).ToString
            min = matchHeaderRegex.Groups(2).ToString
            ampm = matchHeaderRegex.Groups(3).ToString()
            tzone = matchHeaderRegex.Groups(4).ToString
            ' Stored in an Integer, so True becomes -1 and False 0; issueTimeZone reads any
            ' non-zero value as daylight time.
            isDaylight = (matchHeaderRegex.Groups(5).ToString = "D")
            month = (matchHeaderRegex.Groups(6).ToString)
            day = matchHeaderRegex.Groups(7).ToString
            year = matchHeaderRegex.Groups(8).ToString

            ' Converts PM to the 24-hour clock; 12 PM stays 12 and 12 AM becomes 0.
            If ampm = "PM" AndAlso hour <> 12 Then
                hour += 12
            ElseIf ampm = "AM" AndAlso hour = 12 Then
                hour = 0
            End If
            ' Example: EDT gives -5 + 1 = -4 hours from UTC.
            hoursOffset = issueTimeZone(tzone, isDaylight)
            ' Hours added to the header time: Startup.getTimeZone minus the header's offset, so
            ' equal offsets add nothing.
            Dim addHours As Integer = Startup.getTimeZone - hoursOffset
            Dim monthInt As Integer = mStrToInt(month)
            issueTime = New DateTime(year, monthInt, day, hour, min, 0)
            issueTimeUTC = issueTime.AddHours(addHours).ToUniversalTime

            If issueTimeUTC.Subtract(Now.ToUniversalTime).TotalMinutes > 30 Then
                'If issuetime is in the future by more then 30 minutes, then the file published  
                'by the NWS doesnt have any good data in it
                failed = True
                Exit Sub
            End If
        Else
            failed = True
            Exit Sub
        End If

        'Match and extract the expiration time, adjusting it to local time
        Dim matchExpireTime As Match = Regex.Match(foreCastStr, "^Expires:(\d{4})(\d{2})(\d{2})(\d{2})(\d{2});", RegexOptions.Multiline)
        If matchExpireTime.Success Then
            ' The fields are year, month, day, hour and minute. badData and upToDate pass this
            ' value through Startup.localTimeFromUTC.
            expireTime = New DateTime(matchExpireTime.Groups(1).ToString, matchExpireTime.Groups(2).ToString, matchExpireTime.Groups(3).ToString, matchExpireTime.Groups(4).ToString, matchExpireTime.Groups(5).ToString, 0)
            ' The expiry is treated as one hour earlier than stated.
            expireTime = expireTime.AddHours(-1)
        Else
            failed = True
            Exit Sub
        End If

        'Match and extact all the warnings/advisories/statements/watch etc..
        Dim bulletinRegex As Regex = New Regex("^\.{3}(.+?)\.{3}$", RegexOptions.Singleline + RegexOptions.Multiline)
        Dim bulletinMatches As MatchCollection = bulletinRegex.Matches(foreCastStr)
        If bulletinRegex.Match(foreCastStr).Success Then
            'Code to format the text of the warnings to a display friendly format that fits on the LCD screen of the WS4000
            ReDim warnings(bulletinMatches.Count - 1)
            Dim tmpWrn, tmpLine As String
            Dim bulletinWordArr() As String
            Dim numExtraLines As Integer = 0
            For i As Integer = 0 To bulletinMatches.Count - 1
                tmpWrn = ""
                tmpLine = ""
                Dim bulletinStr As String = bulletinMatches(i).Groups(1).ToString
                ' Line feeds become spaces so the wrap below can reflow the words.
                bulletinStr = bulletinStr.Replace(Constants.vbLf, " ")
                bulletinWordArr = bulletinStr.Split(" ")
                For j As Integer = 0 To bulletinWordArr.GetUpperBound(0)
                    ' The width includes the leading space the Else branch adds, so words are
                    ' packed up to 28 characters before formatWarningLine trims and centres them.
                    If bulletinWordArr(j).Length + tmpLine.Length > 28 Then
                        tmpLine = formatWarningLine(tmpLine)
                        tmpWrn &= tmpLine & Constants.vbCrLf
                        tmpLine = bulletinWordArr(j)
                        numExtraLines += 1
                    Else
                        tmpLine &= " " & bulletinWordArr(j)
                    End If
                Next
                tmpLine = formatWarningLine(tmpLine)
                warnings(i) = tmpWrn & tmpLine
            Next
        End If

        'Begin forecast parsing
        'First we extract each and every forecast into an array of forecasts (one forecast per period).
        'We also keep define an array of the unparsed time "headers" for each period too
        Dim forecastRegex As New Regex("^\.([^\.]+?)\.{3}(.+?)((?=^^&&)|(?=^\.[A-Z])|(?=^^\$\$))", RegexOptions.Multiline + RegexOptions.Singleline)
        Dim periodMatches As MatchCollection = forecastRegex.Matches(foreCastStr)
        If forecastRegex.Match(foreCastStr).Success Then
            ReDim forecasts(periodMatches.Count - 1), forecastsDays(periodMatches.Count - 1)
            For i As Integer = 0 To periodMatches.Count - 1
                forecastsDays(i) = periodMatches(i).Groups(1).ToString
                Dim periodString As String = periodMatches(i).Groups(2).ToString
                'Clean up the forecast for this period
                periodString = Regex.Replace(periodString, "\r\n", " ")
                periodString = Regex.Replace(periodString, "\r", " ")
                periodString = Regex.Replace(periodString, "\n", " ")
                periodString = Regex.Replace(periodString, "  ", " ")
                forecasts(i) = periodString
            Next
        Else
            ' No periods marks the data failed but keeps any warnings already parsed.
            failed = True
        End If
    End Sub

    'Converts MMM to a relative numeric value for zero, one Jan, two Feb, three... Dec
    Private Function mStrToInt(ByVal month As String) As Integer
        ' The header pattern allows only these twelve names, so a month is always found.
        Select Case month
            Case "JAN" : Return 1
            Case "FEB" : Return 2
            Case "MAR" : Return 3
            Case "APR" : Return 4
            Case "MAY" : Return 5
            Case "JUN" : Return 6
            Case "JUL" : Return 7
            Case "AUG" : Return 8
            Case "SEP" : Return 9
            Case "OCT" : Return 10
            Case "NOV" : Return 11
            Case "DEC" : Return 12
        End Select
    End Function

    'Returns latest local datetime the forecast was issued
    Public ReadOnly Property LocalIssueTime() As DateTime
        Get
            Return issueTime
        End Get
    End Property

    'Determines if this forecast was issued earlier then a given other forcast
    Public Function earlierIssueTime(ByRef otherFD As WeatherForecastData) As Boolean
        ' Compared in UTC so forecasts from zones with different offsets still order correctly.
        Return (Me.issueTimeUTC < otherFD.issueTimeUTC)
    End Function

    'Determines if this forecast was issued on the same day as a given other forecast
    Public Function sameDayIssued(ByRef otherFD As WeatherForecastData) As Boolean
        ' Compares local issue dates only, ignoring the time of day.
        If issueTime.Month <> otherFD.issueTime.Month OrElse issueTime.Day <> otherFD.issueTime.Day OrElse issueTime.Year <> otherFD.issueTime.Year Then
            Return False
        End If
        Return True
    End Function

    'Determines if a given "header" of a forecast mentions anything at night
    Private Function isNight(ByVal header As String) As Boolean
        ' Both conditions are needed: a night wording and an issue hour of 14 or later.
        If Regex.Match(header, "(?:NIGHT|(?:REST|REMAINDER) OF (?:(?:THE|THIS) AFTERNOON)|EVENING)").Success AndAlso _
                    Me.issueTime.Hour > 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    'Returns true if the forecast was issued in the evening and covers the weather later in the night
    Public Function eveningIssue() As Boolean
        ' Only the header of period 1 is tested.
        Return isNight(getHeader(getForecastText(1)))
    End Function

    'Returns the string array containing the warnings fitted to the WS4000 display
    Public ReadOnly Property Bulletins() As String()
        Get
            Return warnings
        End Get
    End Property

    'Returns true if the forcast data has not been updated in a "moderately" long time (for whatever reason).
    'Usually when the computer goes to sleep and the system is offline for a while.
    Public Function badData() As Boolean
        If failed Then
            Return True
        End If
        Dim et As TimeSpan = Now.ToUniversalTime.Subtract(Me.issueTimeUTC)
        ' Good data needs more than one forecast period, the current time no later than the
        ' expiry, and et.Hours of at most 12. Startup.debug overrides the time checks but not the
        ' period count.
        If forecasts.GetUpperBound(0) <> 0 AndAlso ((DateTime.Compare(Now, Startup.localTimeFromUTC(expireTime)) <= 0 AndAlso et.Hours <= 12) OrElse Startup.debug) Then
            Return False
        End If
        Return True
    End Function

    'returns a new copy of a WeatherForecastData with the same attributes
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Me.MemberwiseClone resolves to the Private function below, which copies each array into
        ' new storage, so the clone shares no arrays with this object.
        Return Me.MemberwiseClone
    End Function

    'Returns true if the forecast was uninitialized (class was just instantiated)
    Public Function unPopulated() As Boolean
        ' After the parameterless constructor or an early exit the slot holds Nothing, which VB
        ' string comparison treats as equal to empty.
        If forecasts(0) = "" Then
            Return True
        End If
        Return False
    End Function

    'Determines if the forecast class contains data from a given zone
    Public Function isRightZone(ByVal city As CityClass) As Boolean
        ' State is compared case-insensitively; zone must match exactly as a string, so 60 and 060
        ' differ.
        If city.State.ToLower <> state.ToLower OrElse city.Zone <> zone Then
            Return False
        End If
        Return True
    End Function

    'Copies the attributes of the current class and returns a replica (Implements ICloneable)
    Private Function MemberwiseClone() As Object
        Dim copy As New WeatherForecastData()
        'To make it simple, copy properties and attributes that default .NET cloning cant handle by itself
        copy.expireTime = Me.expireTime
        copy.issueTime = Me.issueTime
        copy.issueTimeUTC = Me.issueTimeUTC
        copy.downloadedTime = Me.downloadedTime
        ReDim copy.warnings(warnings.GetUpperBound(0))
        For i As Integer = 0 To warnings.GetUpperBound(0)
            copy.warnings(i) = warnings(i)
        Next
        ReDim copy.forecasts(forecasts.GetUpperBound(0))
        For i As Integer = 0 To forecasts.GetUpperBound(0)
            copy.forecasts(i) = forecasts(i)
        Next
        ReDim copy.forecastsDays(forecastsDays.GetUpperBound(0))
        For i As Integer = 0 To forecastsDays.GetUpperBound(0)
            copy.forecastsDays(i) = forecastsDays(i)
        Next
        copy.today = today
        copy.state = state
        copy.zone = zone
        copy.failed = failed
        Return copy
    End Function

    'Returns true if the forecast contains any warnings
    Public Function warningsIssued() As Boolean
        ' Nothing and empty both compare equal to empty here, so either means no bulletins.
        If warnings(0) = "" Then
            Return False
        End If
        Return True
    End Function

    'Tests if the forecast has been updated
    Public Function upToDate() As Boolean
        '3 minutes must pass after the last update before the system bothers checking if a new forecast has been issued
        If Not Startup.debug AndAlso DateTime.Compare(downloadedTime.AddMinutes(3), Now) <= 0 Then
            'bad data is the earliest possible time aside from an unpopulated forecast
            If badData() Then
                Return False
            Else
                ' Past the 3-minute wait, refresh at least hourly and once within 2 hours of the
                ' converted expiry.
                If DateTime.Compare(downloadedTime.AddHours(1), Now) <= 0 Then
                    Return False
                ElseIf DateTime.Compare(Startup.localTimeFromUTC(expireTime).AddHours(-2), Now) <= 0 AndAlso DateTime.Compare(downloadedTime.AddMinutes(3), Now) <= 0 Then
                    Return False
                End If
            End If
        End If
        ' Reached within 3 minutes of a download, in debug mode, or when no refresh condition
        ' holds.
        Return True
    End Function

    'Updates the forecast data
    Public Sub update()
        downloadZoneForecast()
    End Sub

    'Finds the first day at the start of the forecast (ex "TODAY" and "THURSDAY" are accepted, "Tonight" would not be)
    Private Function firstNamedDay() As String
        Dim fcst As String
        Dim i As Integer = 1
        'Find the first day not in the form of "TONIGHT" or "NIGHT" (or in otherwords, a full 24 hour day)
        Do
            fcst = getForecastText(i)
            ' Only the first word of the header is tested, so MONDAY NIGHT is tested as MONDAY and
            ' TONIGHT never passes.
            Dim fcstHdr As String = fcst.Split(New Char() {"."c})(0)
            Dim firstPeriod() As String = fcstHdr.Split(New Char() {" "})
            fcst = firstPeriod(0)
            i += 1
        Loop Until headerIsNamedDay(fcst)
        Return fcst
    End Function

    'Generates 3 extended forecasts, one every other day, starting a day or two after the issue date
    Public Function extendedForecast() As WeatherForecast()
        Dim firstActualDayNum, curDayAhead As Integer
        Dim curDayName As String
        Dim extended(2) As WeatherForecast
        firstActualDayNum = 2
        Dim startAt As Integer
        ' An evening issue moves the first extended period from 5 to 4; startAt then advances 2
        ' periods per day.
        If eveningIssue() Then
            startAt = 4
            If issueTime.Hour < 10 Then
                firstActualDayNum = 1
            End If
        Else
            startAt = 5
        End If
        ' Slot numbers step two per calendar day, so adding 2 below moves one day ahead. Example:
        ' issued on a Monday daytime with firstActualDayNum 2 gives Wednesday (5), then Thursday
        ' (7) and Friday (9).
        curDayAhead = dayNum(issueTime.AddDays(firstActualDayNum).DayOfWeek.ToString)
        For i As Integer = 0 To 2
            ' Wrap past Sunday night (14) back to the start of the week: 15 becomes 1, Monday.
            If curDayAhead > 14 Then
                curDayAhead = curDayAhead - 14
            End If
            curDayName = dayName(curDayAhead)
            extended(i) = getForecast(startAt)
            extended(i).Day = curDayName
            startAt += 2
            curDayAhead += 2
        Next
        Return extended
    End Function

    'Returns just the header of a forecast (ex. .FORECAST TONIGHT...) Does not parse into peroid, temp, wx code
    Private Function getHeader(ByVal fcst As String) As String
        ' Works on the HEADER...text strings that getForecastText builds; returns empty if no
        ' three dots follow a dot-free header.
        Dim msHeader As Match = Regex.Match(fcst, "^([^\.]+?)\.{3}")
        Return msHeader.Groups(1).ToString
    End Function

    'This function extracts the ugly bogies of hell from the WeatherForecastData in an object called weatherForecast
    ' which is then returned.  This object is then formated to the infamous WS4000 format
    Public Function getForecast(ByVal period As Integer) As WeatherForecast
        'Variable declarations
        Dim firstPeriod As Integer = 1
        Dim wx() As String
        Dim loTemp, hiTemp As String
        Dim curPeriodStr As String
        Dim curHdr As String
        Dim dayRegex As Regex
        Dim isDay, isNight As Boolean
        'End variable declarations
        curPeriodStr = getForecastText(period)
        curHdr = getHeader(curPeriodStr)
        ' Day headers end in DAY or AFTERNOON, except REST or REMAINDER OF THIS or THE AFTERNOON;
        ' TODAY, MONDAY and THIS AFTERNOON qualify.
        dayRegex = New Regex("(?:DAY|(?<!(?:REST|REMAINDER) OF (?:THIS|THE) )\bAFTERNOON)$")
        ' TONIGHT and MONDAY NIGHT both end in NIGHT.
        Dim nightRegex As Regex = New Regex("NIGHT$")
        isDay = dayRegex.Match(curHdr).Success
        isNight = nightRegex.Match(curHdr).Success
        'Locate the first day peroid that contains temp info. If the high or low is missing from any period(excluding the first)
        'Then an error occured and we scrap the whole thing.
        While Not (isDay OrElse isNight)
            If period > 1 Then
                failed = True
                Throw New ForecastException("Header parsing failure in the following forecast data:" & vbCrLf & _
                                            getForecastText(1) & vbCrLf & _
                                            "AND:" & vbCrLf & _
                                            getForecastText(2) & _
                                            zoneInfo())
            End If
            period += 1
            curPeriodStr = getForecastText(period)
            curHdr = Regex.Match(curPeriodStr, "^([^.]+?)\.{3}").Groups(1).ToString
            isDay = dayRegex.Match(curHdr).Success
            isNight = nightRegex.Match(curHdr).Success
            ' Remember where usable periods begin so the low lookup below never reaches back into
            ' the skipped one.
            firstPeriod = period
        End While

        'Extract weather codes and use them to find the appropriate weather image and description
        wx = getWeather(curPeriodStr)

        'Extract temps
        If isNight AndAlso isDay Then
            'Both a low and a high are given for this period starting with low.
            loTemp = getTemp(curPeriodStr, True)
            hiTemp = getTemp(curPeriodStr, False)
        Else
            If isNight Then
                'Only a low is given in this period.  Use the low info
                loTemp = getTemp(curPeriodStr, True)
                'Also assume what is "regular" in the general case, check the next day for a "high"
                period += 1
                ' A night period supplies only the low; the high and the icon come from the period
                ' after it.
                curPeriodStr = getForecastText(period)
                wx = getWeather(curPeriodStr)
                curHdr = Regex.Match(curPeriodStr, "^([^.]+?)\.{3}").Groups(1).ToString
            End If
            'Only a High temp is available
            hiTemp = getTemp(curPeriodStr, False)
            If isDay Then
                ' A day period takes its low from the night before it; if that night lies before
                ' the first usable period, the night after it is used instead (period - 1 + 2).
                ' Example: period 1 TODAY takes its low from period 2 TONIGHT.
                period -= 1
                If period < firstPeriod Then
                    'Adding 2 to the period instead of one makes the unordinary into the ordinary 
                    period += 2
                End If
                curPeriodStr = getForecastText(period)
                loTemp = getTemp(curPeriodStr, True)
            End If
        End If

        Return New WeatherForecast(hiTemp, loTemp, wx(0), wx(1))
    End Function

    'Turns a string represending an english word for a number into its numerical value
    Private Function wordToTemp(ByVal temp As String) As String
        ' The value comes back as a String so callers can prefix "-" for BELOW; anything not
        ' listed passes through unchanged, which from the callers' patterns is a digit string.
        Select Case temp
            Case "ZERO", "SINGLE DIGITS", "SINGLE NUMBERS" : Return 0
            Case "TEENS" : Return 10
            Case "FREEZING" : Return 32
        End Select
        Return temp
    End Function

    'Retreives temp data from a given forecast of a given period, low is a boolean indicating whether to 
    'find a low temp (true) or a high temp (false)
    Private Function getTemp(ByVal forecast As String, ByVal low As Boolean) As String
        Dim tmps As MatchCollection
        If low Then
            ' TEMPERATURES phrases qualify for both a low and a high. The capture runs from the
            ' keyword to the first full stop, for example " IN THE UPPER 20S."
            tmps = Regex.Matches(forecast, "(?:\bLOW(?:S)?(?:\b|\.{2,3})|\bTEMPERATURE(?:S)?\b)(?= |\d)([^.]+?\.)")
        Else
            tmps = Regex.Matches(forecast, "(?:\bHIGH(?:S)?(?:\b|\.{2,3})|\bTEMPERATURE(?:S)?\b)(?= |\d)([^.]+?\.)")
        End If

        'A number can sometimes be spelled out or be phrased "the 40s to low 50s,"
        Dim toParse As String
        Dim loQuant, loFound, loBelow, hiQuant, hiFound, hiBelow As Boolean
        Dim quant, found, below As Boolean
        Dim loTemp, hiTemp As Integer
        Dim nums As Match
        Dim tempStr As String
        Dim temp As Integer
        Dim avgTemp As Short
        ' Phrases are tried in order and the first one that yields a number wins.
        For i As Integer = 0 To tmps.Count - 1
            toParse = tmps(i).Groups(1).ToString
            'First look for a range of temperatures and average it
            nums = Regex.Match(toParse, "(?:IN THE)?(?: )?(\bMID(?:DLE)? (?:TO|AND) UPPER|\bLOW(?:ER)? (?:TO|AND) MID(?:DLE)?|\bMID(?:DLE)?|\bUPPER|\bLOW(?:ER)?|\bNEAR\b|\bAROUND\b)?(?: )?(\d{1,3}|TEENS|FREEZING|SINGLE (?:DIGITS|NUMBERS)|ZERO)(S)?( BELOW(?: ZERO)?)?(?: ABOVE(?: ZERO)?)? (?:TO|AND) (\bMID(?:DLE)? (?:TO|AND) UPPER|\bLOW(?:ER)? (?:TO|AND) MID(?:DLE)?|\bMID(?:DLE)?|\bUPPER|\bLOW(?:ER)?|\bNEAR\b|\bAROUND\b)?(?: )?(\d{1,3}|TEENS|FREEZING|SINGLE (?:DIGITS|NUMBERS)|ZERO)(S)?( BELOW(?: ZERO)?)?(?: ABOVE(?: ZERO)?)?\.")
            loQuant = nums.Groups(1).Success
            loFound = nums.Groups(2).Success
            loBelow = nums.Groups(4).Success
            hiQuant = nums.Groups(5).Success
            hiFound = nums.Groups(6).Success
            hiBelow = nums.Groups(8).Success
            If loFound AndAlso hiFound Then
                ' BELOW makes the value negative: 5 BELOW ZERO gives -5.
                If loBelow Then
                    loTemp = ("-" & wordToTemp(nums.Groups(2).ToString))
                Else
                    loTemp = (wordToTemp(nums.Groups(2).ToString))
                End If
                If hiBelow Then
                    hiTemp = ("-" & wordToTemp(nums.Groups(6).ToString))
                Else
                    hiTemp = (wordToTemp(nums.Groups(6).ToString))
                End If
                ' A quantifier wins over the decade rule; otherwise an S suffix or TEENS (10)
                ' means mid-decade: 40S gives 45, TEENS gives 15.
                If loQuant Then
                    loTemp = quantTemp(nums.Groups(1).ToString, loTemp)
                ElseIf nums.Groups(3).Success OrElse nums.Groups(2).ToString = "TEENS" Then
                    'Add 5 if teens or "#s" is given as temp
                    loTemp += 5
                End If
                If hiQuant Then
                    hiTemp = quantTemp(nums.Groups(5).ToString, hiTemp)
                ElseIf nums.Groups(7).Success OrElse nums.Groups(6).ToString = "TEENS" Then
                    'Add 5 if teens or "#s" is given as temp
                    hiTemp += 5
                End If
                ' Convert.ToInt16 rounds halves to the even number: LOWS 20 TO 25 averages 22.5
                ' and returns 22.
                avgTemp = Convert.ToInt16((loTemp + hiTemp) / 2)
                Return avgTemp.ToString
            End If
            ' Single-value form; only the number is required, so the first number in the phrase is
            ' taken. Example: HIGHS AROUND 75 returns 75.
            nums = Regex.Match(toParse, "(?:IN THE)?(?: )?(\bMID(?:DLE)? (?:TO|AND) UPPER|\bLOW(?:ER)? (?:TO|AND) MID(?:DLE)?|\bMID(?:DLE)?|\bUPPER|\bLOW(?:ER)?|\bNEAR\b|\bAROUND\b)?(?: )?(\d{1,3}|TEENS|FREEZING|SINGLE (?:DIGITS|NUMBERS)|ZERO)(S)?( BELOW(?: ZERO)?)?(?: ABOVE(?: ZERO)?)?")
            quant = nums.Groups(1).Success
            found = nums.Groups(2).Success
            below = nums.Groups(4).Success
            If found Then
                If below Then
                    tempStr = ("-" & wordToTemp(nums.Groups(2).ToString))
                Else
                    tempStr = (wordToTemp(nums.Groups(2).ToString))
                End If
                ' tempStr holds digits, possibly with a leading minus; the assignment relies on
                ' the implicit String to Integer conversion.
                temp = tempStr
                If quant Then
                    Return quantTemp(nums.Groups(1).ToString, temp)
                End If
                If nums.Groups(3).Success OrElse nums.Groups(2).ToString = "TEENS" Then
                    'Add 5 if teens or "#s" is given as temp
                    temp += 5
                End If
                Return temp.ToString
            End If
        Next
        ' Reached only when no phrase held a readable number.
        Throw New ForecastException("Unable to parse temperature data from the supplied string:" & vbCrLf & forecast & zoneInfo() & vbCrLf & _
                                    "Low temp: " & low.ToString)
    End Function

    'A temperature from an forecast is sometimes prefixed with a quantifier of high temperature from low or vice versa
    'Possible qualifiers include: "upper", "middle-upper", "middle", "low-middle" or "lower". upper being +9 degrees 
    'and lower being +1.
    'The integer paramater, tempInt, represents the temperature which must be converted
    Private Function quantTemp(ByVal qText As String, ByVal tempInt As Integer) As Integer
        Dim upper, uppmid, mid, midlow, lower, near As Boolean
        Dim qMatch As Match
        ' Two-word forms come first so MID TO UPPER is not read as MID alone. Callers pass only
        ' group 1 of getTemp's patterns, built from the same alternatives, so one branch always
        ' matches. Example: UPPER 40 gives 49.
        qMatch = Regex.Match(qText, "(\bMID(?:DLE)? (?:TO|AND) UPPER)|(\bLOW(?:ER)? (?:TO|AND) MID(?:DLE)?)|(\bMID(?:DLE)?)|(\bUPPER)|(\bLOW(?:ER)?)|(\bNEAR\b|\bAROUND\b)")
        uppmid = qMatch.Groups(1).Success
        midlow = qMatch.Groups(2).Success
        mid = qMatch.Groups(3).Success
        upper = qMatch.Groups(4).Success
        lower = qMatch.Groups(5).Success
        near = qMatch.Groups(6).Success
        If uppmid Then
            tempInt += 7
            Return tempInt
        ElseIf midlow Then
            tempInt += 2
            Return tempInt
        ElseIf mid Then
            tempInt += 5
            Return tempInt
        ElseIf upper Then
            tempInt += 9
            Return tempInt
        ElseIf lower Then
            tempInt += 1
            Return tempInt
        ElseIf near Then
            Return tempInt
        End If
    End Function

    'Returns the weather image name and description in an array from the weather code of a given forecast
    Private Function getWeather(ByVal forecast As String) As String()
        Dim sunny, mostCloudy, cloudy, partCloudy, fog As Boolean
        Dim snow, lightSnow, snowShower, rain, lightRain, shower As Boolean
        Dim anyFlurr, freezingRain, sleet, wintryMix, windy, anyTstorms, isolated As Boolean
        Dim wx_codes As MatchCollection
        Dim cloudCode As Boolean
        Dim wx(1) As String

        ' Sky cover pass. At any position the longer phrase wins, so MOSTLY CLOUDY sets only
        ' mostCloudy, not cloudy; MOSTLY SUNNY and HAZY count as partly cloudy.
        wx_codes = Regex.Matches(forecast, _
                     "(\bCLOUDY\b)|" & _
                     "(\bMOSTLY CLOUDY\b|\bPARTLY SUNNY\b|\bPARTIAL SUNSHINE\b|\bMORE CLOUDS THAN SUN\b|\b(?:CONSIDERABLE|INCREASING|THICKENING|MIX(?:TURE)? OF SUN(?:SHINE)? AND) CLOUD(?:S|INESS)\b|\bCLOUDS AND SUN(?:SHINE)?\b|\bVARIABL(?:Y|E) CLOUD(?:S|INESS)\b)|" & _
                     "(\bPARTLY CLOUDY\b|\bHAZ(?:E|Y)\b|\bSUNSHINE THROUGH HIGH CLOUDS\b|\bSUN(?:SHINE)? MIX(?:ING|ED) WITH(?: SOME)?(?: AFTERNOON)? CLOUD(?:S|INESS)\b|\bMOSTLY (?:SUNNY|CLEAR)\b|\bCLEARING\b|\bDECREASING CLOUD(?:S|INESS)\b|\bINCREASING (?:AMOUNTS OF )?SUNSHINE\b)|" & _
                     "(\bSUNNY\b|\bABUNDANT SUNSHINE\b|\bCLEAR\b)|" & _
                     "(\bFOG(?:GY)?\b)")
        For q As Integer = 0 To wx_codes.Count - 1
            'Picks up the weather code designation (cloudy, patial sun, hazey, sunny, clear etc.
            cloudy = wx_codes(q).Groups(1).Success OrElse cloudy
            mostCloudy = wx_codes(q).Groups(2).Success OrElse mostCloudy
            partCloudy = wx_codes(q).Groups(3).Success OrElse partCloudy
            sunny = wx_codes(q).Groups(4).Success OrElse sunny
            fog = wx_codes(q).Groups(5).Success OrElse fog
        Next
        'A sunny day with thin clouds that cover less then half of the sky is partly cloudy,
        'All other possible combinations also accounted for
        If cloudy Then
            If partCloudy OrElse sunny OrElse mostCloudy Then
                cloudy = False
                partCloudy = True
                mostCloudy = False
                sunny = False
            End If
        End If
        If partCloudy Then
            If mostCloudy OrElse sunny Then
                mostCloudy = False
                sunny = False
            End If
        End If

        'Turn cloudCode into a boolean for easier use later
        cloudCode = (partCloudy OrElse mostCloudy)

        ' Precipitation pass. FREEZING RAIN is consumed by its own group and does not also set
        ' rain; SNOW ACCUMULATION does not count as snow. Groups: 1-3 snow, light, snow showers;
        ' 4-6 rain, light, rain showers; 7 flurries; 8 bare showers; 9 freezing; 10 sleet; 11
        ' mixed; 12 windy; 13-14 thunder and ISOLATED.
        wx_codes = Regex.Matches(forecast, _
            "((\bLIGHT )?\bSNOW(?! ACCUMULATIONS?|\d\d PERCENT)( SHOWERS?)?)\b|" & _
            "((\bLIGHT )?\bRAIN(?! \d\d PERCENT)( SHOWERS?)?)\b|" & _
            "(\bFLURR(?:Y|IES))\b|" & _
            "(\bSHOWERS?)\b|" & _
            "(\bFREEZING (?:RAIN|DRIZZLE))\b|" & _
            "(\bSLEET)\b|" & _
            "\b(MIXED PRECIPITATION)\b|" & _
            "\b(WINDY)\b|" & _
            "\b((ISOLATED )?THUNDER(?:STORM|SHOWER)S?)\b")
        For q As Integer = 0 To wx_codes.Count - 1
            'Pick up various weather codes for weather conditions like snow, rain
            snow = snow OrElse wx_codes(q).Groups(1).Success
            lightSnow = lightSnow OrElse (snow AndAlso wx_codes(q).Groups(2).Success)
            snowShower = snowShower OrElse wx_codes(q).Groups(3).Success
            rain = rain OrElse wx_codes(q).Groups(4).Success
            lightRain = lightRain OrElse (rain AndAlso wx_codes(q).Groups(5).Success)
            shower = shower OrElse wx_codes(q).Groups(6).Success OrElse wx_codes(q).Groups(8).Success
            anyFlurr = anyFlurr OrElse wx_codes(q).Groups(7).Success
            freezingRain = freezingRain OrElse wx_codes(q).Groups(9).Success
            sleet = sleet OrElse wx_codes(q).Groups(10).Success
            wintryMix = wintryMix OrElse wx_codes(q).Groups(11).Success
            windy = windy OrElse wx_codes(q).Groups(12).Success
            anyTstorms = anyTstorms OrElse wx_codes(q).Groups(13).Success
            ' Unlike the other flags, isolated is reassigned on every match, so it reflects only
            ' the last phrase found.
            isolated = wx_codes(q).Groups(14).Success
        Next
        ' The ElseIf order is the precedence: mixes, freezing rain, rain with snow, thunder, windy
        ' precipitation, showers, plain precipitation, flurries, windy sky, sky cover, and fog
        ' last.
        If sleet OrElse wintryMix OrElse (snow AndAlso (freezingRain OrElse sleet) OrElse rain AndAlso (freezingRain OrElse sleet)) Then
            'Sleet, mixed precipitation, or rain or snow together with sleet or freezing rain
            wx(0) = "Mix.gif"
            wx(1) = "Wintry Mix"
            Return wx
        ElseIf freezingRain Then
            'Freezing rain or drizzle trumps over just regular rainy or snowy
            wx(0) = "FreezingRain.gif"
            wx(1) = "Freezing Rain"
            Return wx
        ElseIf (shower AndAlso snowShower) OrElse (snow AndAlso rain) Then
            'Showers together with snow showers, or rain together with snow
            wx(0) = "RainSnow.gif"
            wx(1) = "Rain & Snow"
            Return wx
        ElseIf isolated AndAlso anyTstorms Then
            'Thunderstorms take the precedence over weaker stuff like fog, rain, snow, clouds etc
            wx(0) = "IsolatedTStorms.gif"
            wx(1) = "Isolated T'Storms"
            Return wx
        ElseIf cloudCode AndAlso anyTstorms Then
            Dim percentChance As Match
            ' Only the first two-digit percentage is checked: above 40 shows scattered; 40 or
            ' below, or no figure, shows isolated.
            percentChance = New Regex("\b(\d{2}) PERCENT\b").Match(forecast)
            If percentChance.Success AndAlso (Convert.ToInt32(percentChance.Groups(1).Value) > 40) Then
                ' If there is anything worth noting (40% chance !) then display it
                wx(0) = "ScatTStorms.gif"
                wx(1) = "Scattered T'Storms"
                Return wx
            Else
                'We're not sure, to play it safe, its better to display a lesser percentage chance on the weather display then a higher one (Go plan for the worst)
                wx(0) = "IsolatedTStorms.gif"
                wx(1) = "Isolated T'Storms"
                Return wx
            End If
        ElseIf anyTstorms Then
            'Least popular option, but somehow only supported tStorms, and no other factor, so just say "TSTORM"
            wx(0) = "TStorm.gif"
            wx(1) = "T'Storms"
            Return wx
        ElseIf rain AndAlso windy Then
            ' windy combinations even take precendence over rain or snow
            wx(0) = "WindyRain.gif"
            wx(1) = "Rain & Windy"
            Return wx
        ElseIf snow AndAlso windy Then
            wx(0) = "WindySnow.gif"
            wx(1) = "Snow & Windy"
            Return wx
        ElseIf snowShower AndAlso cloudCode Then
            wx(0) = "ScatSnowShowers.gif"
            wx(1) = "Scat Snow Showers"
            Return wx
        ElseIf snowShower Then
            wx(0) = "SnowShowers.gif"
            wx(1) = "Snow Showers"
            Return wx
        ElseIf shower AndAlso cloudCode Then
            wx(0) = "ScatShowers.gif"
            wx(1) = "Scattered Showers"
            Return wx
        ElseIf shower Then
            wx(0) = "Showers.gif"
            wx(1) = "Showers"
            Return wx
        ElseIf lightRain Then
            wx(0) = "Showers.gif"
            wx(1) = "Light Rain"
            Return wx
        ElseIf lightSnow Then
            wx(0) = "SnowShowers.gif"
            wx(1) = "Light Snow"
            Return wx
        ElseIf snow Then
            wx(0) = "Snow.gif"
            wx(1) = "Snow"
            Return wx
        ElseIf rain Then
            wx(0) = "Rain.gif"
            wx(1) = "Rain"
            Return wx
        ElseIf anyFlurr Then
            'Only flurries were mentioned
            wx(0) = "ScatSnowShowers.gif"
            wx(1) = "Snow Flurries"
            Return wx
        ElseIf windy AndAlso (cloudy OrElse mostCloudy) Then
            wx(0) = "Windy.gif"
            wx(1) = "Windy"
            Return wx
        ElseIf windy AndAlso (partCloudy OrElse sunny) Then
            wx(0) = "WindySunny.gif"
            wx(1) = "Windy"
            Return wx
        ElseIf cloudy Then
            wx(0) = "Cloudy.gif"
            wx(1) = "Cloudy"
            Return wx
        ElseIf mostCloudy Then
            wx(0) = "MostlyCloudy1.gif"
            wx(1) = "Mostly Cloudy"
            Return wx
        ElseIf partCloudy Then
            wx(0) = "PartlyCloudy1.gif"
            wx(1) = "Partly Cloudy"
            Return wx
        ElseIf sunny Then
            wx(0) = "Clear1.gif"
            wx(1) = "Sunny"
            Return wx
        ElseIf fog Then
            wx(0) = "Fog.gif"
            wx(1) = "Foggy"
            Return wx
        End If
        ' No condition was recognised, so the object is marked failed before throwing.
        failed = True
        Throw New ForecastException("Unable to parse weather conditions from string:" & vbCrLf & forecast & zoneInfo())
    End Function

    'Returns a string containing the state and zone information
    Private Function zoneInfo() As String
        ' state is Nothing only after the parameterless constructor, and messages then carry no
        ' zone. Example: MN and 060 give ZONE: MNZ060.
        If state Is Nothing Then
            Return ""
        Else
            Return vbCrLf & "ZONE: " & state.ToUpper & "Z" & zone
        End If
    End Function

    'A string to build regular expressions from that matches all days of weeks, holidays, and seasons of the year
    Private Function daysRegexStr() As String
        'a string to define a regex that matches days of the week and holidays, "seasons"
        'christmas eve, day, new year's eve, day
        Return "(Monday(?: Night)?|Tuesday(?: Night)?|Wednesday(?: Night)?|" & _
                "Thursday(?: Night)?|Friday(?: Night)?|Saturday(?: Night)?|" & _
                "Sunday(?: Night)?|" & _
                "Christmas(?: Day| Eve)?|Thanksgiving|" & _
                "New Years(?: Day| Eve)|" & _
                "Martin Luther king jr day|" & _
                "election day|" & _
                "labor day|" & _
                "independence day|fourth of july|" & _
                "memorial day|" & _
                "columbus day|" & _
                "washingtons birthday|" & _
                "presidents day)"
    End Function

    'Returns the actual text of a given forecast period as a string
    Public Function getForecastText(ByVal period As Integer) As String
        Dim firstNamedDayIndx As Integer
        Dim dayRegex As String
        Dim rngDayRegex As Regex
        Dim dayMatch As Match
        Dim fromDay, toDayNum, spanEnd As Integer
        Dim fromDayStr, toDayStr As String

        ' Callers number periods from 1; from here period is a 0-based index into forecastsDays.
        period -= 1
        If period < 0 Then
            Throw New ForecastException("Invalid forecast period")
        End If

        dayRegex = daysRegexStr()

        ' daysRegexStr is a single capture group, so in this pattern group 1 is the first day of
        ' the span and group 2 the last.
        rngDayRegex = New Regex("^" & dayRegex & " (?:THRU|THROUGH|AND) " & dayRegex & "$", RegexOptions.IgnoreCase)
        firstNamedDayIndx = 0
        ' Headers such as TONIGHT, TODAY or REST OF THIS AFTERNOON give -1 from dayNum and are
        ' skipped; if no header names a day, the lookup fails here.
        Do Until headerIsNamedDay(forecastsDays(firstNamedDayIndx))
            firstNamedDayIndx += 1
            If firstNamedDayIndx > forecastsDays.GetUpperBound(0) Then
                failed = True
                Throw New ForecastException("Unable to find a valid header in forecast data" & zoneInfo())
            End If
        Loop

        'Assume if the user wants the "Nth" forecast and the first named day is further ahead
        'then the Nth day, then the Nth forecast is the "firstNamedDayIndx" and so forth
        If period < firstNamedDayIndx Then
            Return (forecastsDays(period) & "..." & forecasts(period))
        End If

        For i As Integer = firstNamedDayIndx To forecastsDays.GetUpperBound(0)
            dayMatch = rngDayRegex.Match(forecastsDays(i))
            If dayMatch.Success Then
                fromDayStr = dayMatch.Groups(1).ToString
                toDayStr = dayMatch.Groups(2).ToString
                If Not (headerIsNamedDay(fromDayStr) AndAlso headerIsNamedDay(toDayStr)) Then
                    failed = True
                    Throw New ForecastException("Unable to determine day span in through period: " & dayMatch.ToString & zoneInfo())
                End If
                toDayNum = dayNum(toDayStr)
                fromDay = dayNum(fromDayStr)
                If toDayNum < fromDay Then
                    ' Spans that cross the end of the week wrap past Sunday night (14); SATURDAY
                    ' THROUGH MONDAY becomes 11 to 15, four slots beyond the first.
                    toDayNum += 14
                End If
                ' Each numbered slot in the span counts as one period, so WEDNESDAY THROUGH FRIDAY
                ' (5 to 9) serves periods i through i+4: Wednesday, Wednesday night, Thursday,
                ' Thursday night and Friday.
                spanEnd = i + (toDayNum - fromDay)
                'If the spanEnd the "week" that crosses over weeks, ie
                'WED THOUGH SUN
                'and its SAT or SUN during THURS
                'then true
                If (period >= i) AndAlso (period <= spanEnd) Then
                    Return (forecastsDays(i) & "..." & forecasts(i))
                End If
                ' Shift the requested period back by the extra slots this span used, so later
                ' headers still line up with their array index.
                period -= (spanEnd - i)
            ElseIf period = i Then
                Return (forecastsDays(i) & "..." & forecasts(i))
            End If
        Next
        failed = True
        Throw New ForecastException("Invalid forecast period: " & period.ToString & vbCrLf & "Forecast days: " & forecastsDaysToString)
    End Function

    'converts forecastDays array into a string for debugging purposes
    Private Function forecastsDaysToString() As String
        Dim str As String = ""
        For i As Integer = 0 To forecastsDays.GetUpperBound(0)
            str &= ("{" & forecastsDays(i) & "} ")
        Next
        Return str
    End Function


    'Converts a numerical day value back to the name of the day, where monday has a value of 1, tuesday 3...
    Private Function dayName(ByVal day As Integer) As String
        ' Only odd values, the daytime slots, have a name; night slots, 0 and anything past 14
        ' give an empty string.
        Select Case day
            Case 1 : Return "Monday"
            Case 3 : Return "Tuesday"
            Case 5 : Return "Wednesday"
            Case 7 : Return "Thursday"
            Case 9 : Return "Friday"
            Case 11 : Return "Saturday"
            Case 13 : Return "Sunday"
            Case Else : Return ""
        End Select
    End Function

    'Converts a named day of the week to a numerical equivelent: monday = 1, monday night = 2, tuesday = 3 ... sunday night = 14  
    Private Function dayNum(ByVal day As String) As Integer
        ' Upper-casing lets DayOfWeek names such as Monday, passed in by the holiday branches and
        ' extendedForecast, match the upper-case patterns.
        day = day.ToUpper
        Dim mon, tues, wed, thurs, fri, sat, sun As Regex
        Dim matchedDay As Regex
        Dim spcDays As String = "(?: AND| THRU| THROUGH)?\b"
        Dim daySlot As Integer = 0
        mon = New Regex("\bMONDAY( NIGHT)?" & spcDays)
        tues = New Regex("\bTUESDAY( NIGHT)?" & spcDays)
        wed = New Regex("\bWEDNESDAY( NIGHT)?" & spcDays)
        thurs = New Regex("\bTHURSDAY( NIGHT)?" & spcDays)
        fri = New Regex("\bFRIDAY( NIGHT)?" & spcDays)
        sat = New Regex("\bSATURDAY( NIGHT)?" & spcDays)
        sun = New Regex("\bSUNDAY( NIGHT)?" & spcDays)
        'Christmas and functions
        Dim christ As New Regex("\bCHRISTMAS(?: DAY)?" & spcDays)
        Dim christEve As New Regex("\bCHRISTMAS EVE" & spcDays)
        Dim thanksgiv As New Regex("\bTHANKSGIVING(?: DAY)?" & spcDays)
        Dim newYears As New Regex("\bNEW YEARS DAY" & spcDays)
        Dim newYearsEve As New Regex("\bNEW YEARS EVE" & spcDays)
        Dim independence As New Regex("\b(?:INDEPENDENCE DAY|FOURTH OF JULY)" & spcDays)
        Dim election As New Regex("\bELECTION DAY" & spcDays)
        Dim memorial As New Regex("\bMEMORIAL DAY" & spcDays)
        Dim mlking As New Regex("\bMARTIN LUTHER KING (?:JR )?DAY" & spcDays)
        Dim washBday As New Regex("\bWASHINGTONS BIRTHDAY" & spcDays)
        Dim laborDay As New Regex("\bLABOR DAY" & spcDays)
        Dim columb As New Regex("\bCOLUMBUS DAY" & spcDays)
        Dim presDay As New Regex("\bPRESIDENTS DAY" & spcDays)

        ' Each later weekday check overwrites an earlier hit, so text naming two weekdays yields
        ' the later one in Monday to Sunday order: SUNDAY THROUGH TUESDAY gives 13.
        If mon.Match(day).Success Then
            daySlot = 1
            matchedDay = mon
        End If
        If tues.Match(day).Success Then
            daySlot = 3
            matchedDay = tues
        End If
        If wed.Match(day).Success Then
            daySlot = 5
            matchedDay = wed
        End If
        If thurs.Match(day).Success Then
            daySlot = 7
            matchedDay = thurs
        End If
        If fri.Match(day).Success Then
            daySlot = 9
            matchedDay = fri
        End If
        If sat.Match(day).Success Then
            daySlot = 11
            matchedDay = sat
        End If
        If sun.Match(day).Success Then
            daySlot = 13
            matchedDay = sun
        End If
        If daySlot > 0 Then
            ' Group 1 is the optional NIGHT, so MONDAY NIGHT gives 2 and SUNDAY NIGHT 14.
            If matchedDay.Match(day).Groups(1).Success Then
                Return daySlot + 1
            Else
                Return daySlot
            End If
        Else
            ' Holidays map to a weekday through the current year's calendar. Christmas Eve is
            ' tested first because the Christmas pattern also matches the leading word of
            ' CHRISTMAS EVE.
            If christEve.Match(day).Success Then
                Return dayNum(New DateTime(Now.Year, 12, 24).DayOfWeek.ToString)
            ElseIf christ.Match(day).Success Then
                'Christmas is December 25 every year
                Return dayNum(New DateTime(Now.Year, 12, 25).DayOfWeek.ToString)
            ElseIf thanksgiv.Match(day).Success Then
                'Thanksgiving is always a thursday
                Return dayNum("THURSDAY")
            ElseIf newYearsEve.Match(day).Success Then
                Return dayNum(New DateTime(Now.Year, 12, 31).DayOfWeek.ToString)
            ElseIf newYears.Match(day).Success Then
                If Now.Month = 1 AndAlso Now.Day = 1 Then
                    'Today is New Year's day, otherwise New Year's Day is next year
                    Return dayNum(New DateTime(Now.Year, 1, 1).DayOfWeek.ToString)
                Else
                    Return dayNum(New DateTime(Now.Year + 1, 1, 1).DayOfWeek.ToString)
                End If
            ElseIf independence.Match(day).Success Then
                Return dayNum(New DateTime(Now.Year, 7, 4).DayOfWeek.ToString)
            ElseIf election.Match(day).Success Then
                Return dayNum("TUESDAY")
            ElseIf memorial.Match(day).Success OrElse mlking.Match(day).Success OrElse _
                      washBday.Match(day).Success OrElse laborDay.Match(day).Success OrElse columb.Match(day).Success OrElse _
                      presDay.Match(day).Success Then
                Return dayNum("MONDAY")
            End If
        End If
        ' -1 means no day or holiday was recognised; headerIsNamedDay treats it as not a named
        ' day.
        Return -1
    End Function

    'returns true of the day is a named day of the week 
    Private Function headerIsNamedDay(ByVal hdr As String) As Boolean
        If dayNum(hdr) <> -1 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
