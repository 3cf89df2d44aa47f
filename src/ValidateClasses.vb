''' <summary>
''' Checks the home town, zone, current-conditions cities and observation cities entered in the
''' config window, then copies whatever checks out into the shared config. The three classes here
''' each override beginwork from CityValidateClass and drive the same progress bar and message
''' helpers. Each entry is compared with what config already holds, and only changed entries are
''' downloaded and checked. The local check stops at the first entry that fails. That makes its
''' success message mean that every step passed. The regional and travel checks hand their whole
''' lists to the inherited validateCities.
''' </summary>
Public NotInheritable Class ValidateLocalClass
    Inherits CityValidateClass

    ''' <summary>
    ''' City list taken from the window at construction; it is compared with config.obsCities at the
    ''' end of beginwork.
    ''' </summary>
    Private obsCityList As CityCollection

    Public Sub New(ByRef configW As ConfigWindow, ByRef obsCities As CityCollection)
        MyBase.New("Observation", configW)
        Me.configWin = configW
        Me.obsCityList = obsCities
    End Sub


    ''' <summary>
    ''' Every Exit Sub leaves allCitiesValid False, so the success box shows only when every section
    ''' ends normally.
    ''' </summary>
    Protected Overrides Sub beginwork()
        config.extTitle = configWin.ExtTitle.Text
        ' When nothing has changed, the fixed steps below add up to 1+6+1+1+6+6+7 = 28 of the 29.
        Me.setMax(29)
        invokeMethod(New Object() {"barvisible", True})
        stepBar(1)
        Dim allCitiesValid As Boolean = False
        Try
            ' Builds a throwaway city from the three text boxes purely so it can be compared with
            ' the stored home city.
            Dim hometown As CityClass = New CityClass(configWin.HomeTown.Text, configWin.State.Text, configWin.Zone.Text)
            updateStatus("Verifying hometown, state, and zone...")
            If Not config.homeCity.isMatch(hometown) Then
                config.homeCity.Name = configWin.HomeTown.Text
                config.homeCity.State = configWin.State.Text
                Try
                    ' Sun data is fetched again only if the stored data is for another place or is
                    ' not current as of Now.
                    If Not (config.homeCity.AstInfo.rightAstData(hometown) AndAlso config.homeCity.AstInfo.dataIsCurrent(Now)) Then
                        updateStatus("Downloading sunrise/sunset info for hometown...")
                        config.homeCity.updateAstInfo(Me, AstronomicalData.AstronomicalType.Sun)
                    End If
                Catch exp As AstException
                    showError("The hometown you entered was not found in the US Naval Astronomical database. Please enter a nearby town instead.")
                    Exit Sub
                End Try
            Else
                ' Nothing is downloaded here, but the bar still moves 6 steps toward the total set
                ' above.
                stepBar(6)
            End If
            ' Moon data is created only once; after that the existing object is reused.
            If config.moon Is Nothing Then
                updateStatus("Downloading moon phase info...")
                config.moon = New MoonData()
            End If
            stepBar(1)
            updateStatus("Verifying home zone...")
            Try
                ' The zone is assigned before populateForecastData, so the forecast lookup uses
                ' the newly entered zone.
                config.homeCity.Zone = configWin.Zone.Text
                config.homeCity.populateForecastData()
            Catch exp As ForecastException
                showError("The home zone you entered is not valid.")
                Exit Sub
            End Try

            stepBar(1)
            Dim temp As CityClass = configWin.cc_PCity.toCity()
            If Not config.ccCity.isMatch(temp) Then
                If checkCity(temp, "Current Conditions") Then
                    ' setEqual copies the checked values into the existing config object instead
                    ' of replacing it.
                    config.ccCity.setEqual(temp)
                Else
                    Exit Sub
                End If
            Else
                stepBar(6)
            End If

            ' The backup city is optional; leaving it blank clears any backup already in config.
            If Not configWin.cc_BCity.isNull Then
                temp = configWin.cc_BCity.toCity()
                If config.ccBackupCity Is Nothing OrElse Not config.ccBackupCity.isMatch(temp) Then
                    If checkCity(temp, "Current Conditions backup") Then
                        If config.ccBackupCity Is Nothing Then
                            ' There is no object to copy into yet, so a clone is stored and config
                            ' does not share temp.
                            config.ccBackupCity = CType(temp.Clone(), CityClass)
                        Else
                            config.ccBackupCity.setEqual(temp)
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    stepBar(6)
                End If
            Else
                config.ccBackupCity = Nothing
                stepBar(6)
            End If

            If Not config.obsCities.isMatch(obsCityList) Then
                allCitiesValid = validateCities(obsCityList, config.obsCities, "Observation")
            Else
                allCitiesValid = True
                stepBar(7)
            End If
        Catch exp As System.Net.WebException
            showError(exp.Message)
            Exit Sub
        End Try
        If allCitiesValid Then
            updateStatus("Done.")
            showMsgBox("The local data and observation cities have been successfully verified and entered into the config. To save these changes you must click the 'save config' link on the left.", "Validation succeeded", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Runs the observation, precipitation and twilight downloads in that order, and the first
    ''' failure stops the rest. Known exceptions get a tailored message, anything else shows its own
    ''' text, and every failure returns False.
    ''' </summary>
    Private Function checkCity(ByRef city As CityClass, ByVal cityDesc As String) As Boolean
        updateStatus("Verifying " & cityDesc & " city, state, and ID...")
        Try
            city.updateObsData()
            city.updatePrecipInfo()
            city.updateAstInfo(Me, AstronomicalData.AstronomicalType.Twilight)
        Catch exp As AstException
            showError("The " & cityDesc & " city you entered was not found in the US Naval Astronomical database.")
            Return False
        Catch exp As InvalidStationException
            showError("The " & cityDesc & " city's ASOS ID you entered is not valid. Please recheck the ID and then try again.")
            Return False
        Catch exp As Exception
            showError(exp.Message)
            Return False
        End Try
        Return True
    End Function

    
End Class

Public Class ValidateRegionalClass
    Inherits CityValidateClass

    Private regionalCities As CityCollection

    Public Sub New(ByVal cities As CityCollection, ByVal cWin As ConfigWindow)
        MyBase.New("Regional", cWin)
        regionalCities = cities
    End Sub

    Protected Overrides Sub beginwork()
        ' The bar allows 7 steps per city plus 7, for example last() = 3 gives 28.
        invokeMethod(New Object() {"barmax", regionalCities.last() * 7 + 7})
        Me.setMax(regionalCities.last() * 7 + 7)
        invokeMethod(New Object() {"barvisible", True})

        ' The regional list is validated every time, with no check for whether it changed.
        If validateCities(regionalCities, config.regionalCities, "Regional") Then
            showMsgBox("The regional data has been verified.", "All regional data verified", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class

Public Class ValidateTravelClass
    Inherits CityValidateClass

    Private tCities As CityCollection

    Public Sub New(ByRef cities As CityCollection, ByVal cWin As ConfigWindow)
        MyBase.New("Travel", cWin)
        tCities = cities
    End Sub

    Protected Overrides Sub beginwork()
        invokeMethod(New Object() {"barvisible", True})
        ' The bar holds last + 1 steps, one per city if last is the highest index.
        invokeMethod(New Object() {"barmax", tCities.last + 1})

        If Not tCities.isMatch(config.travelCities) Then
            If validateCities(tCities, config.travelCities, "Travel") Then
                invokeMethod(New Object() {"msgbox", "Travel cities have been successfully verified", "Verification succeeded", MessageBoxButtons.OK, MessageBoxIcon.Information})
            End If
        Else
            ' An unchanged list fills the whole bar at once before the message is shown.
            invokeMethod(New Object() {"stepbar", tCities.last + 1})
            showMsgBox("Travel cities have not been altered", "Nothing to verify", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
