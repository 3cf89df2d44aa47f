''' <summary>
''' Shows a scrolling list of travel-city forecasts below a header strip. The constructor builds the
''' row container and its timer. display draws the header into the main panel, builds up to five
''' TravelCity rows while holding a lock on Startup.config, and then starts the timer. Each tick
''' marshals scrollCities onto the window's thread. That call nudges every row up and recycles the
''' top row into a new bottom row until the configured cities run out. If initializeIndices fails,
''' the first tick replaces this segment with an NWSSegment, and segClean then disposes only that
''' fallback.
''' </summary>
Public Class TravelCitiesForecast

    Inherits CityForecastSegment

    ''' <summary>
    ''' Drives scrolling. Interval starts at 3000 ms, or 12000 ms after a failed display, and
    ''' scroll_Tick replaces it with the configured interval on the first tick.
    ''' </summary>
    Private WithEvents scroll As MyTimer
    ''' <summary>
    ''' Strip in the same color as citiesPanel that covers the 4 pixels just below it (141 + 365 =
    ''' 506).
    ''' </summary>
    Private lineHide As Panel
    Private citiesPanel As Panel
    ''' <summary>
    ''' Rows currently on screen, topmost first. scrollCities removes index 0 and appends new rows
    ''' at the end.
    ''' </summary>
    Private travelCities As ObjCollection

    ''' <summary>
    ''' True until the first tick, which is when the configured scroll interval is read.
    ''' </summary>
    Private starting As Boolean
    ''' <summary>
    ''' Position in Startup.config.travelCities of the next city to append; it also indexes
    ''' cityForecasts.
    ''' </summary>
    Private cityIndex As Integer
    Private Delegate Sub scrollDel()
    Private backColor As Color = Color.FromArgb(27, 0, 79)
    ''' <summary>
    ''' Solid brush in backColor, used to pre-fill each row's bitmaps so they match citiesPanel.
    ''' </summary>
    Private backBrush As Brush = (New Pen(backColor)).Brush
    ''' <summary>
    ''' Result of initializeIndices in display. When False, scrollCities switches to the fallback
    ''' segment instead of scrolling.
    ''' </summary>
    Private successful As Boolean

    ''' <summary>
    ''' Set only by scrollCities on failure. While it is non-null, segClean handles it instead of
    ''' this segment's panels.
    ''' </summary>
    Private fallbackSegment As SegmentDisplay


    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)

        ' Fills the area under the 141-pixel-high main panel that display sets up, and every row
        ' is placed inside it.
        citiesPanel = New Panel
        citiesPanel.Parent = eWin
        citiesPanel.Location = New Point(0, 141)
        citiesPanel.Width = 800
        citiesPanel.Height = 365
        citiesPanel.BackColor = backColor
        citiesPanel.BringToFront()

        lineHide = New Panel
        lineHide.Parent = eWin
        lineHide.Location = New Point(0, 506)
        lineHide.Width = 800
        lineHide.Height = 4
        lineHide.BackColor = backColor
        lineHide.BringToFront()

        travelCities = New ObjCollection(5)

        scroll = New MyTimer
        scroll.Interval = 3000
        starting = True
    End Sub

    Protected Overrides Sub segClean()
        eWin.clockOn = False
        eWin.Logo.Visible = False
        ' Once scrollCities has switched to the fallback segment, the panels and timer are
        ' already gone. It called segClean before creating the fallback, so only that is cleaned here.
        If Not fallbackSegment Is Nothing Then
            fallbackSegment.cleanUp()
            eWin.Logo.Visible = True
            Exit Sub
        End If
        eWin.mainPanel.BackgroundImage = Nothing
        scroll.StopTimer()
        citiesPanel.Dispose()
        lineHide.Dispose()
        eWin.Logo.Visible = True

    End Sub

    ''' <summary>
    ''' Must run after construction, since it fills travelCities and starts the timer that
    ''' scrollCities relies on. The header is drawn off-screen into screen and shown only at the
    ''' end.
    ''' </summary>
    Public Overrides Sub display()
        eWin.clockOn = False
        eWin.Logo.Visible = False
        eWin.mainPanel.BackgroundImage = Nothing

        eWin.mainPanel.Location = New Point(0, 0)
        eWin.mainPanel.Height = 141
        eWin.mainPanel.BringToFront()

        background = getBackTravel(eWin.mainPanel.Width, eWin.mainPanel.Height)

        Dim tray As Graphics
        Dim screen As Image
        screen = New Bitmap(background)

        'declaration of fonts
        Dim displayFont As Font 'the rest of the screen
        Dim numFont As New Font("4000 Compressed", 28)
        displayFont = New Font("4000 Monospaced", 28)
        Dim justify As New StringFormat

        justify.Alignment = StringAlignment.Near

        tray = Graphics.FromImage(screen)
        drawText(tray, "Travel Forecast", displayFont, New RectangleF(191, 31, 304, 44), Brushes.Yellow, justify, False, False)
        tray.Dispose()

        ' initializeIndices runs first. chosenDay, today and cityForecasts are read only after it,
        ' all while the config lock is held.
        SyncLock Startup.config
            successful = initializeIndices(Startup.config.travelCities)

            tray = Graphics.FromImage(screen)
            drawText(tray, "For " & chosenDay, displayFont, New RectangleF(191, 65, 304, 44), Brushes.Yellow, justify, False, False)
            tray.Dispose()

            Dim highLowTodayText As String ' should be high low
            Dim highLowTomorrowText As String ' should be low high
            Dim headerX As Integer
            highLowTodayText = "HIGH LOW"
            highLowTomorrowText = "LOW HIGH"

            ' The header columns swap with today, matching TravelCity, which prints high then low
            ' for today and low then high otherwise. headerX shifts 10 px for the different text.
            If today Then
                headerX = 550
            Else
                headerX = 560
            End If


            tray = Graphics.FromImage(screen)
            drawText(tray, IIf(today, highLowTodayText, highLowTomorrowText), numFont, New RectangleF(headerX, 112, 304, 25), Brushes.Yellow, justify, False, False)
            tray.Dispose()
            numFont.Dispose()
            displayFont.Dispose()


            Dim i As Integer
            Dim city As CityClass
            ' At most five rows. With 8 cities, last is 7 and i runs 0 to 4, placing rows at Y =
            ' 21, 111, 201, 291 and 381, 90 px apart.
            For i = 0 To Math.Min(4, Startup.config.travelCities.last)
                city = Startup.config.travelCities.getCity(i)
                travelCities.add(New TravelCity(citiesPanel, city.Name, cityForecasts(i), backBrush, today, 21 + (i * 90)))
            Next

            ' Set to 5 even when fewer cities exist. scrollCities then finds it past last and
            ' stops the timer at the first removal.
            cityIndex = 5

            repaintBox(eWin.Logo, screen)
            ' On failure the first tick waits 12 s, so the NoTCF.jpg image stays on screen that
            ' long before scrollCities swaps in the fallback.
            If Not successful Then
                scroll.Interval = 12000
                Dim errorpanel As New Panel
                errorpanel.Visible = False
                errorpanel.Parent = citiesPanel
                errorpanel.Location = New Point(390, 0)
                Dim errorimg As Image = getImage("NoTCF.jpg")
                errorpanel.Width = errorimg.Width
                errorpanel.Height = errorimg.Height
                errorpanel.BackgroundImage = errorimg
                errorpanel.BringToFront()
                errorpanel.Visible = True
            End If

        End SyncLock

        citiesPanel.Visible = True
        ' A copy is assigned so screen can be disposed right away.
        eWin.mainPanel.BackgroundImage = New Bitmap(screen)
        screen.Dispose()
        eWin.clockOn = True
        eWin.Logo.Visible = True
        scroll.StartTimer()

    End Sub

    ''' <summary>
    ''' Runs on the window's thread via scroll_Tick and moves every row up one pixel per call. For
    ''' example, the first row starts at Y 21 and is dropped after 92 calls, when it reaches -71.
    ''' </summary>
    Private Sub scrollCities()
        Dim city As CityClass
        If Not successful Then
            segClean()
            fallbackSegment = New NWSSegment(eWin, 12000, True)
            fallbackSegment.display()
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To travelCities.last
            DirectCast(travelCities.getObj(i), TravelCity).Y -= 1
        Next

        ' The replacement row goes 90 px below the current last row, which keeps the spacing.
        ' After 92 ticks the last row is at 381 - 92 = 289, so the new one is placed at 379.
        If DirectCast(travelCities.getObj(0), TravelCity).Y < -70 Then
            DirectCast(travelCities.getObj(0), TravelCity).cleanUp()
            travelCities.remove(0)
            SyncLock Startup.config
                If cityIndex <= Startup.config.travelCities.last() Then
                    city = Startup.config.travelCities.getCity(cityIndex)
                    travelCities.add(New TravelCity(citiesPanel, city.Name, cityForecasts(cityIndex), backBrush, today, DirectCast(travelCities.getObj(travelCities.last), TravelCity).Y + 90))
                    cityIndex += 1
                Else
                    ' With no city left, scrolling stops and the remaining rows stay where they
                    ' are.
                    scroll.StopTimer()
                End If
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' The config interval is read only once, under its lock. Invoke runs scrollCities on the
    ''' thread that owns eWin, because it moves, creates and disposes controls.
    ''' </summary>
    Private Sub scroll_Tick() Handles scroll.Tick
        If starting Then
            SyncLock Startup.config
                starting = False
                scroll.Interval = Startup.config.travelTimerInterval
            End SyncLock
        End If
        eWin.Invoke(New scrollDel(AddressOf scrollCities))
    End Sub


    ''' <summary>
    ''' One row: a 300 px name panel at X 100, a 90 px icon box at X 425 and a 220 px temperature
    ''' panel at X 516, all sharing one Y.
    ''' </summary>
    Private Class TravelCity
        Private cityNamePanel As Panel
        Private cityWeather As PictureBox
        Private tempPanel As Panel

        Public errorText As String = ""

        Public Sub New(ByRef parent As Panel, ByRef cityName As String, ByVal forecast As WeatherForecast, ByVal backBrush As Brush, ByVal today As Boolean, ByVal Y As Integer)

            Dim cityImage As Image
            Dim cityFont As New Font("4000 Tall Compressed", 32)
            Dim cityTray As Graphics
            Dim justify As StringFormat
            Dim cityTempFont As New Font("4000 Tall", 35)
            justify = New StringFormat

            justify.Alignment = StringAlignment.Near


            ' Each control is created hidden. The Y and Visible settings at the end of the
            ' constructor place and show them together.
            cityNamePanel = New Panel
            cityNamePanel.Visible = False
            cityNamePanel.Location = New Point(100, 0)
            cityNamePanel.Parent = parent
            cityNamePanel.Width = 300
            cityNamePanel.Height = 80
            cityImage = New Bitmap(300, 80)
            cityTray = Graphics.FromImage(cityImage)
            cityTray.FillRectangle(backBrush, New Rectangle(0, 0, cityImage.Width, cityImage.Height))

            ' The name is drawn onto this copy after the temporary bitmap and its Graphics are
            ' disposed.
            cityNamePanel.BackgroundImage = New Bitmap(cityImage)
            cityTray.Dispose()
            cityImage.Dispose()
            cityTray = Graphics.FromImage(cityNamePanel.BackgroundImage)
            drawText(cityTray, cityName, cityFont, New RectangleF(0, 10, cityNamePanel.Width, cityNamePanel.Height), Brushes.Yellow, justify, False, False)
            cityTray.Dispose()
            cityFont.Dispose()

            cityWeather = New PictureBox
            tempPanel = New Panel

            cityWeather.Visible = False
            tempPanel.Visible = False


            ' Without a forecast, the icon and temperature controls are never given a parent, so
            ' only the name appears.
            If Not forecast Is Nothing Then
                cityWeather.Location = New Point(cityNamePanel.Location.X + cityNamePanel.Width + 25, 0)
                cityWeather.Parent = parent
                cityWeather.Width = 90
                cityWeather.Height = 80
                cityWeather.Image = getImage(forecast.forecastImage)
                cityImage = New Bitmap(90, 80)
                cityTray = Graphics.FromImage(cityImage)
                cityTray.FillRectangle(backBrush, New Rectangle(0, 0, cityImage.Width, cityImage.Height))

                cityWeather.BackgroundImage = New Bitmap(cityImage)
                cityTray.Dispose()
                cityImage.Dispose()
                tempPanel.Location = New Point(cityWeather.Location.X + cityWeather.Width + 1, 0)
                tempPanel.Parent = parent
                tempPanel.Width = 220
                tempPanel.Height = 80
                cityImage = New Bitmap(tempPanel.Width, tempPanel.Height)
                cityTray = Graphics.FromImage(cityImage)
                cityTray.FillRectangle(backBrush, New Rectangle(0, 0, cityImage.Width, cityImage.Height))

                tempPanel.BackgroundImage = New Bitmap(cityImage)
                cityTray.Dispose()
                cityImage.Dispose()

                Dim firstColumnText As String
                Dim secondColumnText As String

                ' Right-aligned inside rectangles offset by -105 and -20, so the two values end at
                ' X 115 and X 200 of the 220 px panel.
                justify.Alignment = StringAlignment.Far


                If today Then
                    firstColumnText = forecast.HighTemp
                    secondColumnText = forecast.LowTemp
                Else
                    firstColumnText = forecast.LowTemp
                    secondColumnText = forecast.HighTemp
                End If

                cityTray = Graphics.FromImage(tempPanel.BackgroundImage)
                drawText(cityTray, firstColumnText, cityTempFont, New RectangleF(-105, 10, tempPanel.Width, tempPanel.Height), Brushes.Yellow, justify, False, False)
                cityTray.Dispose()

                cityTray = Graphics.FromImage(tempPanel.BackgroundImage)
                drawText(cityTray, secondColumnText, cityTempFont, New RectangleF(-20, 10, tempPanel.Width, tempPanel.Height), Brushes.Yellow, justify, False, False)
                cityTray.Dispose()

            End If
            cityTempFont.Dispose()

            ' Positions all three controls before they are made visible.
            Me.Y = Y
            Me.Visible = True


        End Sub

        Public Property Visible() As Boolean
            Get
                Return cityNamePanel.Visible
            End Get
            Set(ByVal value As Boolean)
                cityNamePanel.Visible = value
                cityWeather.Visible = value
                tempPanel.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Disposes the row's three controls. scrollCities calls this before removing the row from
        ''' travelCities.
        ''' </summary>
        Public Sub cleanUp()
            cityNamePanel.Dispose()
            tempPanel.Dispose()
            cityWeather.Dispose()
        End Sub

        ''' <summary>
        ''' Reads the name panel's Y. Setting it moves all three controls vertically and leaves
        ''' their X unchanged.
        ''' </summary>
        Public Property Y() As Integer
            Get
                Return cityNamePanel.Location.Y
            End Get
            Set(ByVal value As Integer)
                cityNamePanel.Location = New Point(cityNamePanel.Location.X, value)
                tempPanel.Location = New Point(tempPanel.Location.X, value)
                cityWeather.Location = New Point(cityWeather.Location.X, value)

            End Set
        End Property
    End Class

End Class
