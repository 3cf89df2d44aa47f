' Refreshes city lists on a worker thread and turns flat serializable records into the live
' configuration. validateCities walks a CityCollection and fetches observation, astronomical or
' forecast data for each city, depending on the list type. It reports status and advances a
' progress bar as it goes, and it copies the list into the configuration only when every city
' succeeds. ConfigD and CityD are plain records that toConfig rebuilds into ConfigData. ConfigData
' holds the running settings, seeds a default travel list, picks a fallback current-conditions
' city and reports whether the required settings are filled in.
#Region "Centralized Data Classes"

Public MustInherit Partial Class CityValidateClass
    Inherits WorkerThread

    Dim _errorMsg As String
    ''' <summary>
    ''' Kept here as well as being handed to the base constructor, so derived classes can reach the
    ''' window directly.
    ''' </summary>
    Protected configWin As ConfigWindow
    Dim barVisible As Boolean

    Public Sub New(ByVal threadName As String, ByRef configW As ConfigWindow)
        MyBase.New(threadName, configW)
        configWin = configW
    End Sub

    ''' <summary>
    ''' Returns True only when the loop finishes for every city. The known list types are
    ''' "Regional", "Observation" and "Travel". Any other value fetches nothing but still steps the
    ''' bar and copies the list. A failure shows a message and returns False before setEqual runs,
    ''' so configCities keeps its old contents.
    ''' </summary>
    Protected Function validateCities(ByRef cities As CityCollection, ByRef configCities As CityCollection, ByVal cityType As String) As Boolean
        Dim i As Integer

        ' The first element names the action and the second carries the text; invokeMethod
        ' receives both together.
        Dim array(1) As Object
        array(0) = "statusmsg"

        array(1) = "Verifying " + cityType + " cities, please wait..."
        Me.invokeMethod(array)

        Try
            Try
                For i = 0 To cities.last
                    ' Each city waits 200 ms before its fetches, so 20 regional cities add at
                    ' least 4 seconds.
                    System.Threading.Thread.Sleep(200)
                    Select Case cityType
                        Case "Regional"
                            updateStatus("Checking weather report data for " + cities.getCity(i).listBoxText + "...")
                            'Update the city's observation sites
                            cities.getCity(i).updateObsData()
                            'This has to be before updating the moon.
                            If cities.getCity(i).AstInfo.dataIsCurrent(Now()) Then
                                ' When the astronomical data is still current, the bar jumps 6
                                ' steps here. Otherwise Me is handed to updateAstInfo along with
                                ' the Twilight type.
                                Me.stepBar(6)
                            Else
                                updateStatus("Downloading Astronomical info for " + cities.getCity(i).listBoxText + "...")
                                cities.getCity(i).updateAstInfo(Me, AstronomicalData.AstronomicalType.Twilight)
                            End If
                            'Update the regional zone
                            updateStatus("Checking zone data for " + cities.getCity(i).listBoxText + "...")
                            ' Cities whose zone is "999" skip forecast population but still get
                            ' observation and astronomical updates.
                            If cities.getCity(i).Zone <> "999" Then
                                cities.getCity(i).populateForecastData()
                            End If
                        Case "Observation"
                            updateStatus("Checking weather report data for " + cities.getCity(i).Name + "...")
                            'Update the city's observation sites
                            cities.getCity(i).updateObsData()
                        Case "Travel"
                            updateStatus("Checking zone data for " + cities.getCity(i).listBoxText + "...")
                            cities.getCity(i).populateForecastData()
                    End Select
                    ' Every city adds one step after its type-specific work, so a Regional city
                    ' with current astronomy moves the bar 7 steps in total.
                    stepBar(1)
                Next
                ' Reached only when no city threw an exception, so the stored collection is never
                ' half-validated.
                configCities.setEqual(cities)
            Catch ex As InvalidStationException
                ' The exception leaves the loop early, so i still indexes the city that failed,
                ' and its name is shown.
                showError("The ID for the city " + cities.getCity(i).Name + " is not valid. Please recheck the ID and then try again.")

                Return False
            Catch ex As ForecastException
                showError("The zone you entered for the city " + cities.getCity(i).Name + " is not valid.")
                Return False
            Catch ex As AstException
                ' Cases are matched on the exact message text. Any other AstException message is
                ' rethrown, and since the outer handler only catches WebException, it reaches the
                ' caller.
                Select Case ex.Message
                    Case "Invalid location specified."
                        showError("The city and state combination you entered for the city " & cities.getCity(i).Name & " was not found in the US Naval Astronomical database. Please ensure the combination is accurate.")
                        Return False
                    Case "The operation has timed-out."
                        showError("The US Naval astronomical database is not responding. This is either a problem with their server or your internet connection.")
                        Return False
                    Case Else
                        Throw ex
                End Select
            End Try
        Catch ex As System.Net.WebException
            ' Catches WebExceptions thrown from any step of the inner block. These are shown in a
            ' message box instead of through showError.
            MessageBox.Show(ex.Message, "Connection error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function
End Class

<Serializable()> Public Class ConfigD
    Public ccCity As CityD
    Public homeCity As CityD
    Public ccBackup As CityD
    Public regionalCities As ObjCollection
    Public obsCities As ObjCollection
    Public extTitle As String
    Public regionalIndex As Integer
    Public radarStation As String
    Public radarX As Integer
    Public radarY As Integer

    ''' <summary>
    ''' Copies the home and current-conditions cities, the regional and observation lists, the
    ''' title, the regional index and the radar settings. Every other ConfigData field keeps its
    ''' constructor default, so travelCities holds the 24 seeded cities. homeCity and ccCity must be
    ''' set, or toCity is called on Nothing.
    ''' </summary>
    Public Function toConfig() As ConfigData
        Dim temp As New ConfigData

        temp.homeCity = homeCity.toCity
        temp.ccCity = ccCity.toCity
        temp.regionalCities = cToCities(regionalCities)
        temp.obsCities = cToCities(obsCities)
        temp.extTitle = extTitle
        temp.regionalIndex = regionalIndex
        temp.radarStation = radarStation
        temp.radarX = radarX
        temp.radarY = radarY

        Return temp
    End Function

    ''' <summary>
    ''' The new collection keeps the source's capacity, and each element must be a CityD for the
    ''' CType to succeed. The result is sorted, so the order may differ from the saved order.
    ''' </summary>
    Private Function cToCities(ByRef c As ObjCollection) As CityCollection
        Dim temp As New CityCollection(c.capacity())

        For i As Integer = 0 To c.last
            temp.addCity(CType(c.getObj(i), CityD).toCity)
        Next

        temp.Sort()
        Return temp
    End Function
End Class

<Serializable()> Public Class CityD
    Public name As String
    Public displayname As String
    Public xLoc As Integer
    Public yLoc As Integer
    Public ASOS As String
    Public state As String
    Public zone As String

    ''' <summary>
    ''' Maps the lowercase record fields onto CityClass properties, with ASOS becoming ASOS_ID. Any
    ''' other CityClass state keeps its default.
    ''' </summary>
    Public Function toCity() As CityClass
        Dim temp As New CityClass

        temp.State = state
        temp.Zone = zone
        temp.DisplayName = displayname
        temp.X = xLoc
        temp.Y = yLoc
        temp.ASOS_ID = ASOS
        temp.Name = name

        Return temp
    End Function
End Class

'Holds all the city info. Saved to bin file
<Serializable()> Public Class ConfigData
    Public obsCities As CityCollection
    Public homeCity As New CityClass 'CityClass describes one city
    Public extTitle As String
    Public moon As MoonData
    Public ccCity As New CityClass
    Public ccBackupCity As CityClass
    Public regionalCities As CityCollection 'City collection describes a group of cities
    Public travelCities As CityCollection
    Public localUpdate As NowCastData
    Public currentRadar As RadarData
    Public localRadar As RadarData
    ''' <summary>
    ''' Starts at -1 until toConfig or other code assigns a real index.
    ''' </summary>
    Public regionalIndex As Integer = -1

    Public regionalMap As Image

    Public playSong As Song
    Public radarStation As String
    Public radarX As Integer
    Public radarY As Integer
    Public extraHelp As Boolean = True
    Public loopLF As Boolean
    Public travelTimerInterval As Integer = 15
    Public travelTimerSleepInterval As Integer = 1
    Public runOnStartup As Boolean

    Public logo As Image

    Public Sub New()
        ' The capacities are 7 observation, 20 regional and 24 travel cities, and the 24 defaults
        ' below fill the travel list exactly.
        obsCities = New CityCollection(7)
        regionalCities = New CityCollection(20)
        travelCities = New CityCollection(24)
        travelCities.addCity(New CityClass("Atlanta", "GA", "033"))
        travelCities.addCity(New CityClass("Boston", "MA", "015"))
        travelCities.addCity(New CityClass("Chicago", "IL", "014"))
        travelCities.addCity(New CityClass("Cleveland", "OH", "011"))
        travelCities.addCity(New CityClass("Dallas", "TX", "119"))
        travelCities.addCity(New CityClass("Denver", "CO", "040"))
        travelCities.addCity(New CityClass("Detroit", "MI", "076"))
        travelCities.addCity(New CityClass("Houston", "TX", "213"))
        travelCities.addCity(New CityClass("Indianapolis", "IN", "047"))
        travelCities.addCity(New CityClass("Los Angeles", "CA", "041"))
        travelCities.addCity(New CityClass("Miami", "FL", "074"))
        travelCities.addCity(New CityClass("Minneapolis", "MN", "060"))
        travelCities.addCity(New CityClass("New York", "NY", "075"))
        travelCities.addCity(New CityClass("Norfolk", "VA", "095"))
        travelCities.addCity(New CityClass("Orlando", "FL", "045"))
        travelCities.addCity(New CityClass("Philadelphia", "PA", "071"))
        travelCities.addCity(New CityClass("Phoenix", "AZ", "023"))
        travelCities.addCity(New CityClass("Pittsburgh", "PA", "021"))
        travelCities.addCity(New CityClass("St. Louis", "MO", "063"))
        travelCities.addCity(New CityClass("San Francisco", "CA", "006"))
        travelCities.addCity(New CityClass("Seattle", "WA", "508"))
        travelCities.addCity(New CityClass("Syracuse", "NY", "018"))
        travelCities.addCity(New CityClass("Tampa", "FL", "051"))
        travelCities.addCity(New CityClass("Washington DC", "DC", "001"))
    End Sub

    ' Handles which city to return when there are more than one. Helps incase one is down
    Public Function getCC_City() As CityClass
        ' The backup is returned only when the primary's observation is invalid, the backup exists
        ' and the backup's observation is valid. If both are invalid, ccCity is still returned.
        If Not ccCity.Obs.valid() AndAlso Not ccBackupCity Is Nothing AndAlso ccBackupCity.Obs.valid() Then
            Return ccBackupCity
        End If
        Return ccCity
    End Function

    Public Function enoughData() As Boolean
        ' Every listed item must be present. Both city lists must be non-empty, the listed strings
        ' must not be empty, and moon and regionalMap must be set. travelCities, ccBackupCity and
        ' logo are not checked. AndAlso stops at the first missing item.
        Return Not obsCities.isEmpty AndAlso _
                homeCity.Name <> "" AndAlso _
                homeCity.State <> "" AndAlso _
                homeCity.Zone <> "" AndAlso _
                extTitle <> "" AndAlso _
                Not moon Is Nothing AndAlso _
                ccCity.Name <> "" AndAlso _
                ccCity.ASOS_ID <> "" AndAlso _
                ccCity.State <> "" AndAlso _
                Not regionalCities.isEmpty AndAlso _
                radarStation <> "" AndAlso _
                Not regionalMap Is Nothing
    End Function
End Class
#End Region
