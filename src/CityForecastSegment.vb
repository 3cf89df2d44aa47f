''' <summary>
''' Base for segments that show one forecast period per city.
''' </summary>
Public MustInherit Class CityForecastSegment : Inherits SegmentDisplay

    Protected cityForecasts() As WeatherForecast
    Protected today As Boolean
    Protected chosenDay As String

    ''' <summary>
    ''' Uses the latest-issued good forecast to pick which period each city shows. Returns False
    ''' when more than one city has bad data or when no city has good data.
    ''' </summary>
    Protected Function initializeIndices(ByRef cities As CityCollection) As Boolean
        Dim ctr As Integer
        Dim checkCity As CityClass
        Dim latestCity As CityClass = Nothing
        ReDim cityForecasts(cities.last())

        Dim badCount As Integer = 0
        Dim isbadData As Boolean

        For ctr = 0 To cities.last()
            checkCity = cities.getCity(ctr)
            ' Cities in zone 999 are never counted as bad.
            isbadData = (checkCity.Zone <> 999 AndAlso checkCity.Forecast.badData())

            If isbadData Then
                badCount += 1
                ' One bad city is tolerated, and a second one stops the segment.
                If badCount > 1 Then
                    Return False 'current forecast is not available
                End If
            End If

            ' latestCity ends up as the good city whose forecast was issued last.
            If Not latestCity Is Nothing AndAlso ((isbadData) OrElse Not (latestCity.Forecast.earlierIssueTime(checkCity.Forecast))) Then
                Continue For
            ElseIf Not isbadData Then 'latest good city is not set, or current city is later, so set this as latest city
                latestCity = checkCity
            End If
        Next

        If latestCity Is Nothing Then
            Return False 'forecast is not available
        End If

        'replace anytime of day with the day of the week
        today = Not latestCity.Forecast.eveningIssue()
        If today Then
            chosenDay = latestCity.Forecast.LocalIssueTime.DayOfWeek.ToString()
        Else
            chosenDay = latestCity.Forecast.LocalIssueTime.AddDays(1).DayOfWeek.ToString
        End If

        For ctr = 0 To cities.last()
            checkCity = cities.getCity(ctr)
            If Not checkCity.Forecast.badData() AndAlso checkCity.Zone <> "999" Then
                Dim dayPart As Integer
                ' Periods run from 1 (evening and tonight) to 5 (next morning), depending on
                ' whether each city's issue shares a day with the latest issue and whether it was
                ' an evening issue.
                If today Then
                    If latestCity.Forecast.sameDayIssued(checkCity.Forecast) Then 'if for same day -- >> must be evening
                        dayPart = 1 'Evening+Tonight
                    Else 'must be us; the next morning
                        If checkCity.Forecast.eveningIssue() Then
                            dayPart = 2 'Tomorrow (am)
                        Else
                            dayPart = 3
                        End If
                    End If
                Else 'the more recent forecast is for the next day
                    If latestCity.Forecast.sameDayIssued(checkCity.Forecast) Then 'forecasts are from the same day; must be tomorrow...
                        If checkCity.Forecast.eveningIssue() Then
                            dayPart = 2 'this is short term for the next morning
                        Else
                            dayPart = 3 'this is the more recent afternoon/evening of the latest forecast issued tomorrow
                        End If
                    Else 'must be us -- the next day
                        If checkCity.Forecast.eveningIssue() Then
                            dayPart = 4 'Tomorrow Night
                        Else
                            dayPart = 5 'Next morning
                        End If
                    End If
                End If
                ' A parse failure is logged and sets eWin.parsingErrors. The slot stays Nothing
                ' and the method still returns True.
                Try
                    cityForecasts(ctr) = checkCity.Forecast.getForecast(dayPart)
                Catch forecE As ForecastException
                    writeError("Parsing error:" & vbNewLine & forecE.ToString())
                    eWin.parsingErrors = True
                End Try
            Else
                ' Bad or zone 999 cities get no forecast.
                cityForecasts(ctr) = Nothing
            End If
        Next
        Return True
    End Function

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
    End Sub

End Class
