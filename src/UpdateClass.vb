' Runs a background refresh of the weather data that the chosen profile's segments need, reporting
' status and progress as it goes. beginwork picks the next seasonal song, sizes the progress bar
' with getMax, and refreshes the current conditions city (and its backup when needed) through
' updateCC_City. It then walks the profile's segments in order. Each segment key triggers its own
' check-and-download and advances stepBar by the amount getMax budgeted, so the two must change
' together. A WebException or RadarException ends the whole pass and is reported through
' showError.
Imports System.Threading
Imports System.Net

Public NotInheritable Class UpdateClass
    Inherits WorkerThread

    Public Sub New(ByRef uWin As ThreadMarshalForm)
        MyBase.New("Update", uWin)
    End Sub

    Protected Overrides Sub beginwork()
        ' Cleared first, so a forced update or a setup with no music leaves no song queued.
        ' Otherwise the current season's list advances by one.
        Config.playSong = Nothing
        If Not forceUpdate AndAlso Not songsAndProfiles.noMusic Then
            Config.playSong = songsAndProfiles.seasonSongs(currentSeason).getNext
        End If

        Dim prof As Profile = chosenProfile()
        Dim x As Integer
        ' cover all segments. be prepared for anything

        Dim maxProgressBar As Integer = getMax(prof)


        ' The maximum is sent before any step, so every later stepBar call counts against this
        ' total.
        invokeMethod(New Object() {"barmax", maxProgressBar})

        invokeMethod(New Object() {"statusmsg", "Sleeping thread for 500ms."})
        Thread.Sleep(500)
        invokeMethod(New Object() {"statusmsg", "Checking that current conditions city's report and astronomical data are up to date..."})
        Try
            updateCC_City(Config.ccCity)
            ' The backup city is refreshed only when the primary's observation is still invalid
            ' after its update and a backup is configured.
            If Not Config.ccCity.Obs.valid() AndAlso Not Config.ccBackupCity Is Nothing Then
                updateCC_City(Config.ccBackupCity)
            End If

            Dim segKey As String
            Dim segIndex As Integer
            ' Segments are handled in profile order. Unrecognized keys do nothing and cost no
            ' steps, matching getMax.
            For segIndex = 0 To prof.Segments.last

                segKey = DirectCast(prof.Segments.getObj(segIndex), SegmentInfo).key
                If segKey = "LO" Then
                    updateStatus("Verifying observation cities have up to date reports...")

                    For x = 0 To Config.obsCities.last
                        If Not Config.obsCities.getCity(x).Obs.upToDate OrElse forceUpdate Then
                            updateStatus("Report for " & Config.obsCities.getCity(x).Name & " is outdated, downloading new one...")
                            ' A city whose station is invalid keeps its old report and still costs
                            ' one step.
                            Try
                                Config.obsCities.getCity(x).updateObsData()
                            Catch ex As InvalidStationException

                            End Try
                        End If
                        stepBar(1)
                    Next x

                ElseIf segKey = "RO" Then
                    updateStatus("Verifying regional cities have up to date reports...")

                    For x = 0 To Config.regionalCities.last
                        If Not Config.regionalCities.getCity(x).Obs.upToDate OrElse forceUpdate Then
                            updateStatus("Report for " & Config.regionalCities.getCity(x).listBoxText() & " is outdated, downloading new one...")
                            Try
                                Config.regionalCities.getCity(x).updateObsData()
                            Catch ex As InvalidStationException

                            End Try
                        End If
                        stepBar(1)
                        ' needed for regional observation city
                        If Not Config.regionalCities.getCity(x).AstInfo.dataIsCurrent(Now) Then
                            updateStatus("Astronomical information for " & Config.regionalCities.getCity(x).Name & " outdated, downloading new info...")
                            Config.regionalCities.getCity(x).updateAstInfo(Me, AstronomicalData.AstronomicalType.Twilight)
                        Else
                            stepBar(6)
                        End If
                    Next x

                ElseIf segKey = "LU" Then
                    updateStatus("Checking for a local update...")
                    ' A new NowCastData for the home state and zone replaces the old one when it
                    ' is missing, due for a recheck, or forced.
                    If Config.localUpdate Is Nothing OrElse Config.localUpdate.shouldReCheck OrElse forceUpdate Then

                        Config.localUpdate = New NowCastData(Config.homeCity.State, Config.homeCity.Zone)
                    End If
                    stepBar(1)

                ElseIf segKey = "36" Then

                    updateStatus("Checking if home zone forecast is current...")

                    If Not Config.homeCity.Forecast.upToDate OrElse forceUpdate Then
                        updateStatus("Home zone forecast is outdated, downloading new one...")
                        Config.homeCity.Forecast.update()
                    End If
                    stepBar(1)
                ElseIf segKey = "EF" Then
                    updateStatus("Attempting to generate extended forecast...")
                    ' A corrupt or stale home forecast skips the extended forecast with a message.
                    ' In that case, and also after a ForecastException, one step is taken and the
                    ' loop continues.
                    If Not Config.homeCity.Forecast.badData Then
                        Try
                            Config.homeCity.Forecast.extendedForecast()
                        Catch ex As ForecastException
                            showMsgBox("There was a problem obtaining the extended forecast for your area. The extended forecast will be unavailable. Details are:" & vbNewLine & ex.Message, "Extended forecast failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        showMsgBox("The forecast data that has been downloaded from the National Weather Service is either out of date or corrupt. As a result, the 36 hour and Extended forecasts will be unavailable.", "Corrupt data", MessageBoxButtons.OK, MessageBoxIcon.Error)


                    End If
                    stepBar(1)
                ElseIf segKey = "AL" Then

                    updateStatus("Ensuring that almanac data is up to date...")

                    ' Moon data ignores forceUpdate and is rebuilt only when it is no longer
                    ' current.
                    If Not Config.moon.upToDate() Then
                        updateStatus("Moon data is outdated, downloading new data...")
                        Config.moon = New MoonData()
                    End If

                    stepBar(1)

                    If Not Config.homeCity.AstInfo.dataIsCurrent(Now) Then
                        updateStatus("Sunrise/sunset data is outdated, downloading new data...")
                        Config.homeCity.updateAstInfo(Me, AstronomicalData.AstronomicalType.Sun)
                    Else
                        stepBar(6)
                    End If

                ElseIf segKey = "TF" Then
                    ' cover travel cities

                    updateStatus("Checking if Travel City forecasts are all up to date...")
                    For x = 0 To Config.travelCities.last
                        ' Travel city forecasts are refreshed with populateForecastData, whereas
                        ' home and regional forecasts use Forecast.update.
                        If Not Config.travelCities.getCity(x).Forecast.upToDate OrElse forceUpdate Then
                            updateStatus("Forecast for " & Config.travelCities.getCity(x).listBoxText & " is outdated, downloading new one...")
                            Config.travelCities.getCity(x).populateForecastData()
                        End If
                        stepBar(1)

                    Next x

                ElseIf segKey = "RF" Then
                    ' cover regional cities forecast
                    updateStatus("Checking if Regional Cities forecasts are all up to date...")

                    For x = 0 To Config.regionalCities.last
                        ' Cities with Zone "999" get no forecast download but still take their
                        ' step, because getMax counts every regional city.
                        If Config.regionalCities.getCity(x).Zone <> "999" Then
                            If Not Config.regionalCities.getCity(x).Forecast.upToDate OrElse forceUpdate Then
                                updateStatus("Forecast for " & Config.regionalCities.getCity(x).listBoxText & " is outdated, downloading new one...")
                                Config.regionalCities.getCity(x).Forecast.update()
                            End If
                        End If
                        stepBar(1)
                    Next x
                ElseIf segKey = "LR" Then
                    ' cover local radar
                    updateStatus("Checking if Local Radar is up to date")
                    ' Local radar is built with this worker passed in; current radar is built
                    ' without it.
                    If Config.localRadar Is Nothing OrElse Not Config.localRadar.isCurrent OrElse forceUpdate Then
                        updateStatus("Local Radar is out of date, downloading new frames...")
                        Config.localRadar = New RadarData(Config.radarStation, Me)
                    End If
                    stepBar(1)
                ElseIf segKey = "CR" Then

                    updateStatus("Checking if Current Radar is up to date")
                    If Config.currentRadar Is Nothing OrElse Not Config.currentRadar.isCurrent OrElse forceUpdate Then
                        updateStatus("Current Radar is out of date, downloading new one...")
                        Config.currentRadar = New RadarData(Config.radarStation)
                    End If
                    stepBar(1)
                End If
            Next segIndex

        Catch ex As WebException
            ' Either exception stops the remaining segments, and progress already reported stays
            ' as it is.
            showError(ex.Message)
        Catch ex As RadarException
            showError(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Must match beginwork's stepBar calls. The base of 7 is updateCC_City's 1 plus 6. For
    ''' example, a profile with LO for 4 observation cities, AL, and RO for 2 regional cities gives
    ''' 7 + 4 + 7 + 14 = 32.
    ''' </summary>
    Private Function getMax(ByVal prof As Profile) As Integer
        Dim max As Integer = 7
        Dim x As Integer
        Dim segKey As String

        For x = 0 To prof.Segments.last
            segKey = DirectCast(prof.Segments.getObj(x), SegmentInfo).key
            If segKey = "LO" Then
                max += Config.obsCities.last + 1
            ElseIf segKey = "RO" Then
                max += (Config.regionalCities.last + 1) * 7

            ElseIf segKey = "LU" Then
                max += 1
            ElseIf segKey = "36" Then
                max += 1
            ElseIf segKey = "EF" Then
                max += 1
            ElseIf segKey = "AL" Then
                max += 7
            ElseIf segKey = "TF" Then
                max += Config.travelCities.last + 1
            ElseIf segKey = "RF" Then
                max += Config.regionalCities.last + 1
            ElseIf segKey = "LR" Then
                max += 1
            ElseIf segKey = "CR" Then
                max += 1
            End If

        Next x
        Return max
    End Function

    ''' <summary>
    ''' Used for the current conditions city and its backup. It takes 1 step for the observation and
    ''' leaves 6 for astronomical data.
    ''' </summary>
    Private Sub updateCC_City(ByRef ccCity As CityClass)


        If Not ccCity.Obs.upToDate OrElse forceUpdate Then
            invokeMethod(New Object() {"statusmsg", "Observation for " & ccCity.Name & " outdated, downloading new one..."})
            Try
                ' Precipitation info is fetched only after the observation update succeeds. An
                ' InvalidStationException skips both and is ignored.
                ccCity.updateObsData()

                ccCity.updatePrecipInfo()
            Catch ex As InvalidStationException
            End Try
        End If
        stepBar(1)

        If Not ccCity.AstInfo.dataIsCurrent(Now) Then
            updateStatus("Astronomical information for " & ccCity.Name & " outdated, downloading new info...")
            ccCity.updateAstInfo(Me, AstronomicalData.AstronomicalType.Twilight)
        Else
            stepBar(6)
        End If


    End Sub


End Class
