Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Entry point and shared helpers: startup checks, file loading and saving, time zone and season
''' lookups, and cached screen backgrounds.
''' </summary>
Module Startup
    'pseudoconstants
    Public configFile As String = IO.Path.GetFullPath("config.dat")
    Public profileFile As String = IO.Path.GetFullPath("profiles.dat")
    Public importFile As String = IO.Path.GetFullPath("import.dat")
    Public demoFile As String = IO.Path.GetFullPath("demo.mp3")
    Public crashFile As String = IO.Path.GetFullPath("crash.wav")
    Public errorLog As String = IO.Path.GetFullPath("error.log")
    ''' <summary>
    ''' When True, chosenProfile returns a profile with everything added instead of the user's
    ''' choice.
    ''' </summary>
    Public forceUpdate As Boolean = False
    Public publicVersion As Boolean = True
    Public debug As Boolean = False
    Public config As ConfigData
    Public songsAndProfiles As SongProfileClass
    Public crashed As Boolean
    Public configLoadFailed As Boolean = False
    Private rNum As Random
    Private WithEvents cTimer As Timer
    Private fatalException As Exception
    Private configWin As ConfigWindow
    Private fUpdate As Boolean = False
    Private backgroundBox As Image
    Private backTravel As Image
    Private backgroundRegional As Image
    Private extBox As Image
    Private backNoBox As Image
    Private backAlmanac As Image
    Private backRadarL As Image
    Private backRadarC As Image
    Public rand As New Random
    Private Declare Function GetDeviceCaps Lib "GDI32" (ByVal hdc As Integer, ByVal index As Integer) As Integer
    Private Declare Function GetDesktopWindow Lib "User32" () As Integer
    Private Declare Function GetWindowDC Lib "User32" (ByVal hWnd As Integer) As Integer
    Private Declare Function ReleaseDC Lib "User32" (ByVal hWnd As Integer, ByVal hDC As Integer) As Integer
    <STAThread()> _
    Public Sub main(ByVal args As String())
        'Make sure any caught exceptions don't halt the program
        'Instead log the error and display the fatalerror form (unless the user is debugging)
        AddHandler Application.ThreadException, AddressOf ThreadException
        ' Visual styles must be enabled before any window is created.
        Application.EnableVisualStyles()
        Application.DoEvents()
        Dim loadResult As String

        'Check if the emulator is being run by a renamed process; if so, don't run it
        If Diagnostics.Process.GetCurrentProcess().ProcessName <> "WS4000" Then
            MessageBox.Show("Sorry, the application executable may not be renamed.", "Not supported", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf runningInstances() > 1 Then
            MessageBox.Show("Sorry, the emulator does not support running concurrent instances.", "Duplicate process", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

            'Check the machine's timezone setting: if it's not a US timezone, error
        Else
            Try
                getTimeZone()
            Catch ex As AstException
                MessageBox.Show(ex.Message, "Not supported", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        'Make sure that the color depth is at least 24 bits
        If currentColorDepth() < 24 Then
            MessageBox.Show("Sorry. Your color depth must be set to at least 24 bits to run the emulator. Your current color depth is only " & currentColorDepth().ToString & _
                " bits.", "Unsupported color depth", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'See if we have a config file we can load
        loadResult = loadFile(configFile, config)
        Select Case loadResult
            'The config has been loaded
            Case "Success"
                'Check if we want to force update(since we can't continue in this state)
                If fUpdate OrElse args.GetUpperBound(0) > -1 Then
                    ' Only the first argument is looked at, compared without regard to case.
                    If fUpdate OrElse args(0).ToLower = "/forceupdate" Then
                        forceUpdate = True
                        'Update all of our supposed data by downloading it; don't run the emulator and instead quit when done
                        MessageBox.Show("The emulator will now forcefully update all weather data in the config file, save, and then quit.", "Force data update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Dim uw As New UpdateWindow()
                        uw.ShowDialog()
                        ' After the update the config is saved and the program ends without
                        ' showing the emulator.
                        writeFile(configFile, config)
                        Exit Sub
                    End If
                End If
                'The config file is there but there's a problem with it (rare!)
            Case Else
                ' configErr always leaves config set, either imported or new, so later code can
                ' use it.
                configErr(loadResult)
        End Select

        'Now try loading our songs and profiles file (it should exist, but there are cases when it won't)
        loadResult = loadFile(profileFile, songsAndProfiles)
        Select Case loadResult
            'This is okay (almost all the time!)
            Case "Success"
            'This is an error state
            Case Else
                ' profileErr always leaves songsAndProfiles set to a new instance.
                profileErr(loadResult)
        End Select

        'Reset our seasonSongs since we need to in case a season (like winter) was skipped
        songsAndProfiles.seasonSongs(currentSeason).reset()

        'At this point, the main emulator has been run, loads its image, and spawns all the other windows
        configWin = New ConfigWindow()
        Application.Run(configWin)

        'Check if something threw a fatal error
        If fatalException IsNot Nothing Then
            Dim fE As New FatalError(fatalException)
            fE.ShowDialog()
        End If
    End Sub
    'This checks to see if one or more instances of our application is running
    Private Function runningInstances() As Integer
        'Get our running processes with our name
        Dim processList As Process() = System.Diagnostics.Process.GetProcessesByName _
                                       (System.Diagnostics.Process.GetCurrentProcess.ProcessName)
        'Make sure we return the correct number
        Return processList.Length
    End Function
    'This handles an error by simply outputting the log to the error.log file
    Public Sub writeError(ByVal err As String)
        ' Append creates the log if it is missing and otherwise adds to its end.
        Dim FSO As New IO.FileStream(errorLog, IO.FileMode.Append)
        Dim SR As New IO.StreamWriter(FSO)
        SR.WriteLine("======= " & Now.ToString & " =======")
        SR.WriteLine(err)
        SR.WriteLine("======= END OF ERROR =======")
        ' The writer's buffer must be flushed before the stream is closed, or the buffered lines
        ' never reach the file.
        SR.Flush()
        FSO.Close()
    End Sub
    Private Sub ThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)

        'This error causes irreparable damage, so just close out
        fatalException = e.Exception
        writeError("EXCEPTION THROWN: " & vbLf & e.Exception.ToString)
        ' Closing the main window ends Application.Run in main, which then shows the FatalError
        ' dialog for the stored exception.
        If Not configWin.IsDisposed Then configWin.Close()

    End Sub
    'This takes the UTC time and sees whether it's in daylight savings time and transforms it to 
    'local time by adding on the offset
    Public Function localTimeFromUTC(ByVal utcTime As DateTime) As DateTime
        ' ToLocalTime applies the daylight saving offset in force at utcTime.
        localTimeFromUTC = utcTime.ToLocalTime()
    End Function
    'This gets what the latest version is as reported by the server
    Public Function latestVersion() As String
        Dim uStr As String
        If publicVersion Then
            uStr = "http://www.updates.example/latestWSPublicVersion.txt"
        Else
            uStr = "http://www.updates.example/latestWSVersion.txt"
        End If

        Dim wDL As WebDownload = New WebDownload(uStr)
        ' On failure the local version is returned, so a caller comparing the two sees no newer
        ' version.
        wDL.download(False)
        If Not wDL.succeeded Then
            MessageBox.Show("Unable to retrieve version information. Your internet connection or the server may be having problems.", "Update check failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return getVersion()
        Else
            Return wDL.Reply
        End If
    End Function
    Public Function currentColorDepth() As Integer
        Dim desktopHDC As Integer
        desktopHDC = GetWindowDC(GetDesktopWindow)
        ' GDI index 12 is BITSPIXEL, the desktop's bits per pixel. The DC is released afterwards
        ' so each check leaves no GDI handle behind.
        currentColorDepth = GetDeviceCaps(desktopHDC, 12)
        ReleaseDC(GetDesktopWindow, desktopHDC)
    End Function
    'This handles a config read error by creating a new config and thus effectively resetting
    'everything to the default state
    Private Sub configErr(ByVal errorMsg As String)
        ' The flag is set on every failed load, including when the import below succeeds.
        configLoadFailed = True
        'config read failed: can be due to upgrade, incorrect file, etc.
        MessageBox.Show("The emulator has failed to read the configuration file in its directory. This is normal if this is your first time running the emulator. " & _
                             "The details of the failure are:" & vbCrLf & vbCrLf & errorMsg, "Configuration read failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
        'Now check if we have an import file available, read that value instead
        Dim oldC As ConfigD
        If IO.File.Exists(importFile) Then
            MessageBox.Show("The emulator detected an import file. It will now try to read in the data from that file to populate all the local, regional, and radar information", _
                "Import file found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' oldC starts as Nothing and is filled through loadFile's ByRef parameter only on
            ' success.
            Dim oldRes As String = loadFile(importFile, oldC)
            If oldRes.Equals("Success") Then
                MessageBox.Show("Importing was successful! You will need to revalidate ALL information in the local, regional and radar areas before running the emulator. " & _
                    "You must also re-choose your regional map.", "Import succeeded", MessageBoxButtons.OK, MessageBoxIcon.Information)
                config = oldC.toConfig()
                Exit Sub
            End If
        End If
        MessageBox.Show("The emulator relies on the timezone and daylight saving settings on your PC. " & _
                        "Please take a moment to ensure these settings are set correctly before running the emulator for the first time.", "Windows time settings", MessageBoxButtons.OK, MessageBoxIcon.Information)
        'Since all the info in the new config is new, we don't need to download anything
        config = New ConfigData()
    End Sub
    Private Sub profileErr(ByVal errormsg As String)
        MessageBox.Show("The emulator has failed to read the flavors and playlists file in its directory. This is normal if this is your first time running the emulator. " & _
                             "The details of the failure are:" & vbCrLf & vbCrLf & errormsg, "Flavors and playlists read failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
        songsAndProfiles = New SongProfileClass
    End Sub
    'Saves the configfile when the user requests it
    Public Function writeFile(ByVal filename As String, ByRef _class As Object) As Boolean
        'If we have a valid configuration, then serialize it
        If config IsNot Nothing Then
            Dim writeStream As FileStream
            Try
                ' FileMode.Create truncates an existing file before serializing. If Serialize
                ' throws, the file is left holding whatever was written up to that point.
                writeStream = New FileStream(filename, IO.FileMode.Create)
                Dim bSerializer As New BinaryFormatter()
                bSerializer.Serialize(writeStream, _class)
            Catch ex As Exception
                MessageBox.Show("There was a problem when the emulator attempted to write to disk:" & vbCrLf & vbCrLf & ex.Message, "Write to disk failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            writeStream.Close()
            Return True
        Else
            Return False
        End If
    End Function
    'Gets the proper time zone according to the ID supplied by .NET
    Public Function getTimeZone(ByVal timezone As String) As AstronomicalData.PlaceTimeZone
        ' StandardName is split on spaces, and only one word is matched. "US Mountain Standard
        ' Time" gives "Mountain", and "Eastern Standard Time" gives "Eastern".
        Select Case timezone.Split(" "c)(0)
            Case "US"
                timezone = timezone.Split(" "c)(1)
            Case Else
                timezone = timezone.Split(" "c)(0)
        End Select
        Select Case timezone
            Case "Atlantic"
                Return AstronomicalData.PlaceTimeZone.Atlantic
            Case "Eastern", "Indiana"
                Return AstronomicalData.PlaceTimeZone.Eastern
            Case "Central"
                Return AstronomicalData.PlaceTimeZone.Central
            Case "Mountain"
                Return AstronomicalData.PlaceTimeZone.Mountain
            Case "Pacific"
                Return AstronomicalData.PlaceTimeZone.Pacific
            Case "Hawaii-Aleutian", "Hawaiian"
                Return AstronomicalData.PlaceTimeZone.Hawaii
            Case Else
                ' The call in main catches this, shows the message and ends startup before any
                ' window opens.
                Throw New AstException("The current time zone the machine is set to is not supported. The emulator only supports the continental US and Hawaii time zones at this time.")
        End Select
    End Function
    'Gets the daylight offset according to a given time
    Public Function daylightOffset(ByVal t As Date) As Integer
        Dim tZone As TimeZone = TimeZone.CurrentTimeZone
        If tZone.IsDaylightSavingTime(t) Then
            Return 1
        End If
        Return 0
    End Function
    'Gets the daylight offset of the check against now
    Public Function daylightOffset() As Integer
        Return daylightOffset(Now)
    End Function
    Public Function getTimeZone() As AstronomicalData.PlaceTimeZone
        'Get the timezone of this machine according to a .Net structure
        Dim tZone As TimeZone = TimeZone.CurrentTimeZone
        'Get the timezone of the short name of the timezone
        'using the user-defined function; if the machine was modded to a different zone (like Hawaii)
        'then we don't know it, so an error is thrown
        'Finally, return the sum of the offset and the timezone
        Return (getTimeZone(tZone.StandardName) + daylightOffset)
    End Function
    Public Function getImage(ByVal imageName As String) As Image
        'Check if an image resource is available, if not just exit immediately
        Dim resource As IO.Stream = getResource(imageName)
        If resource Is Nothing Then
            Throw New ArgumentException("The specified image, '" & imageName & "' does not exist within the executing assembly")
        Else
            ' The stream is left open; Image.FromStream needs its stream for as long as the image
            ' is used.
            getImage = Image.FromStream(resource)
            resource = Nothing
        End If
    End Function
    Public Function getResource(ByVal resName As String) As IO.Stream
        ' Manifest resource names carry the root namespace prefix "WS4000.". A missing name
        ' returns Nothing, which getImage turns into an ArgumentException.
        Return System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("WS4000." & resName)
    End Function
    Public Function getBackgroundBox(ByVal width As Integer, ByVal height As Integer) As Image
        'A global backgroundBox image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backgroundBox)
        'If 1) the backgroundBox hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backgroundBox dimensions (i.e. someone resized the form)
        'then we need to redraw the box
        If backgroundBox Is Nothing OrElse backgroundBox.Width <> width OrElse backgroundBox.Height <> height Then
            backgroundBox = New Bitmap(width, height)
            Dim bb As Graphics = Graphics.FromImage(backgroundBox)
            Dim blueImg As Image = getImage("bluedatabox.jpg")
            Dim topBar As Image = getImage("topbar.jpg")
            'Draw our main background box
            bb.DrawImage(blueImg, New Rectangle(0, 115, width, 390), New Rectangle(0, 0, blueImg.Width, blueImg.Height), GraphicsUnit.Pixel)
            'Draw our topbar background
            bb.DrawImage(topBar, New Rectangle(0, 0, width, 115), New Rectangle(0, 0, topBar.Width, topBar.Height), GraphicsUnit.Pixel)
            'Dispose because we don't need these objects anymore, and set them to nothing for garbage collection
            bb.Dispose()
            blueImg = Nothing
            topBar = Nothing
        End If
        'When someone calls for a BackgroundBox, a copy constructor is called
        Return New Bitmap(backgroundBox)
    End Function
    Public Function getBackRadar(ByVal width As Integer, ByVal height As Integer, ByVal current As Boolean) As Image
        'A global backTravel image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backTravel)
        'If 1) the backTravel hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backTravel dimensions (i.e. someone resized the form)
        'then we need to redraw the pic to fit perfectly in the space
        If current Then
            If backRadarC Is Nothing Then
                backRadarC = New Bitmap(width, height)
                Dim br As Graphics = Graphics.FromImage(backRadarC)
                br.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                Dim radarImg As Image = getImage("currentRadarTitle.jpg")
                ' The radar title is stretched over the whole bitmap, with no top bar.
                br.DrawImage(radarImg, New Rectangle(0, 0, width, height), New Rectangle(0, 0, radarImg.Width, radarImg.Height), GraphicsUnit.Pixel)
                br.Dispose()
                radarImg = Nothing
            End If
            'When someone calls for a BackgroundBox, a copy constructor is called
            Return New Bitmap(backRadarC)
        Else
            If backRadarL Is Nothing Then
                backRadarL = New Bitmap(width, height)
                Dim br As Graphics = Graphics.FromImage(backRadarL)
                br.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                Dim radarImg As Image = getImage("localRadarTitle.jpg")
                br.DrawImage(radarImg, New Rectangle(0, 0, width, height), New Rectangle(0, 0, radarImg.Width, radarImg.Height), GraphicsUnit.Pixel)
                br.Dispose()
                radarImg = Nothing
            End If
            'When someone calls for a BackgroundBox, a copy constructor is called
            Return New Bitmap(backRadarL)
        End If
    End Function
    Public Function getBackTravel(ByVal width As Integer, ByVal height As Integer) As Image
        'A global backTravel image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backTravel)
        'If 1) the backTravel hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backTravel dimensions (i.e. someone resized the form)
        'then we need to redraw the pic to fit perfectly in the space
        If backTravel Is Nothing Then
            backTravel = New Bitmap(width, height)
            Dim bt As Graphics = Graphics.FromImage(backTravel)
            Dim topBar As Image = getImage("topbar.jpg")
            'Draw our topbar background
            bt.DrawImage(topBar, New Rectangle(0, 0, width, 115), New Rectangle(0, 0, topBar.Width, topBar.Height), GraphicsUnit.Pixel)
            ' Solid fill below the top bar, from y 115 down to the bottom of the bitmap.
            bt.FillRectangle(New Pen(Color.FromArgb(29, 9, 108)).Brush, New Rectangle(0, 115, width, height - 115))

            'Dispose because we don't need these objects anymore, and set them to nothing for garbage collection
            bt.Dispose()
            topBar = Nothing
        End If
        'When someone calls for a BackgroundBox, a copy constructor is called
        Return New Bitmap(backTravel)
    End Function

    Public Function getBackNoBox(ByVal width As Integer, ByVal height As Integer) As Image
        'A global backgroundBox image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backgroundBox)
        'If 1) the backgroundBox hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backgroundBox dimensions (i.e. someone resized the form)
        'then we need to redraw the box
        If backNoBox Is Nothing OrElse backNoBox.Width <> width OrElse backNoBox.Height <> height Then
            backNoBox = New Bitmap(width, height)
            Dim bb As Graphics = Graphics.FromImage(backNoBox)
            Dim blueImg As Image = getImage("bluedatabox.jpg")
            Dim topBar As Image = getImage("topbar.jpg")
            'Draw our main background box
            bb.DrawImage(blueImg, New Rectangle(0, 115, width, 390), New Rectangle(0, 0, 3, blueImg.Height - 3), GraphicsUnit.Pixel)
            'Draw our topbar background
            bb.DrawImage(topBar, New Rectangle(0, 0, width, 115), New Rectangle(0, 0, topBar.Width, topBar.Height), GraphicsUnit.Pixel)
            'Dispose because we don't need these objects anymore, and set them to nothing for garbage collection
            bb.Dispose()
            blueImg = Nothing
            topBar = Nothing
        End If
        'When someone calls for a BackgroundBox, a copy constructor is called
        Return New Bitmap(backNoBox)
    End Function
    Public Function applyDaylight(ByVal imgname As String, ByRef city As CityClass) As String
        Dim findRegex As New Text.RegularExpressions.Regex("1")
        If findRegex.Match(imgname).Success AndAlso city.AstInfo.nightTime Then
            ' The name is cut at its first "1" and "0" is appended, so anything after that "1" is
            ' dropped. For example, "sun1" becomes "sun0" and "a1b" becomes "a0".
            imgname = imgname.Split("1"c)(0) & "0"
        End If
        Return imgname
    End Function
    'gets version
    Public Function getVersion() As String
        ' " BETA" is part of the string that gets compared with the server's reply.
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & " BETA"
    End Function
    Public Function chosenProfile() As Profile
        ' chosenProfile and getBackgroundRegional lock the same config object. SyncLock on Nothing
        ' throws, so config must be set before either is called.
        SyncLock config
            If forceUpdate Then
                'Return a profile that has everything
                Dim aProf As New Profile
                aProf.addEverything()
                Return aProf
            Else
                If config.playSong Is Nothing Then
                    'If no profile was specified, choose the default if possible
                    If songsAndProfiles.noMusic Then
                        ' With noMusic the "Default" entry is looked up; otherwise a new profile
                        ' is populated.
                        Return songsAndProfiles.profiles.find(New Profile("Default"))
                    Else
                        Dim toReturn As New Profile
                        toReturn.populateDefaultSegments()
                        Return toReturn
                    End If
                Else
                    'If a profile is specified but doesn't exist, then get the default
                    Dim neededProfile As String = config.playSong.profile
                    ' An unknown profile name falls back to "Default", so find relies on a
                    ' "Default" entry existing.
                    If Not songsAndProfiles.profiles.objExists(New Profile(neededProfile)) Then
                        neededProfile = "Default"
                    End If
                    Return songsAndProfiles.profiles.find(New Profile(neededProfile))
                End If
            End If
        End SyncLock
    End Function
    ''' <summary>
    ''' The regional cache is never rebuilt for a new size or a new map on its own. Clearing it is
    ''' the only way to make getBackgroundRegional redraw from config.regionalMap.
    ''' </summary>
    Public Sub clearRegional()
        backgroundRegional = Nothing
    End Sub
    Public Function getBackgroundRegional(ByVal width As Integer, ByVal height As Integer) As Image
        'A global backTravel image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backTravel)
        'If 1) the backTravel hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backTravel dimensions (i.e. someone resized the form)
        'then we need to redraw the pic to fit perfectly in the space
        SyncLock config
            If backgroundRegional Is Nothing Then
                backgroundRegional = New Bitmap(width, height)
                Dim br As Graphics = Graphics.FromImage(backgroundRegional)
                ' config.regionalMap must be set before the first call, or drawing it fails.
                Dim mapImg As Image = config.regionalMap

                Dim topBar As Image = getImage("topbar.jpg")
                'Draw our topbar background
                br.DrawImage(mapImg, New Rectangle(0, 115, width, 390), New Rectangle(0, 0, mapImg.Width, mapImg.Height), GraphicsUnit.Pixel)
                br.DrawImage(topBar, New Rectangle(0, 0, width, 115), New Rectangle(0, 0, topBar.Width, topBar.Height), GraphicsUnit.Pixel)

                'Dispose because we don't need these objects anymore, and set them to nothing for garbage collection
                br.Dispose()
                mapImg = Nothing
                topBar = Nothing
            End If
            'When someone calls for a BackgroundBox, a copy constructor is called
            Return New Bitmap(backgroundRegional)
        End SyncLock
    End Function
    Public Sub repaintBox(ByRef box As PictureBox, ByRef back As Image)
        'Problem with redrawing on OverlayBox

        '== Here is pain. Need to redraw because otherwise text is overdrawn continuously ==
        'Get a temporary Bitmap to draw on
        Dim bmp As New Bitmap(box.Width, box.Height)
        'Now draw our background box on that Bitmap surface
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' The source rectangle starts at the box's own location, so the box shows the matching
        ' piece of the full background and blends in over it. For example, a 100x40 box at
        ' (50,200) copies back's pixels from x 50 to 150 and y 200 to 240.
        g.DrawImage(back, New Rectangle(0, 0, box.Width, box.Height), New Rectangle(box.Location.X, box.Location.Y, box.Width, box.Height), GraphicsUnit.Pixel)
        'Now set the current surface as the PictureBox background image
        'Since we have copied this image into the PictureBox, we don't need this image anymore, so dispose
        box.BackgroundImage = bmp
        g.Dispose()
    End Sub
    Public Function getBackAlmanac(ByVal width As Integer, ByVal height As Integer) As Image
        'A global backTravel image (varies based on height and width) and a reference temporary surface
        '(for drawing the pertinent image onto the backTravel)
        'If 1) the backTravel hasn't been defined yet, or 2) it has been defined, but our width and height
        'given is different than our backTravel dimensions (i.e. someone resized the form)
        'then we need to redraw the pic to fit perfectly in the space
        If backAlmanac Is Nothing Then
            backAlmanac = New Bitmap(width, height)
            Dim br As Graphics = Graphics.FromImage(backAlmanac)
            Dim brImg As Image = getImage("almanacback.jpg")
            Dim topBar As Image = getImage("topbar.jpg")
            'Draw our topbar background
            br.DrawImage(topBar, New Rectangle(0, 0, width, 115), New Rectangle(0, 0, topBar.Width, topBar.Height), GraphicsUnit.Pixel)
            ' The almanac image fills y 115 to 235, directly under the top bar.
            br.DrawImage(brImg, New Rectangle(0, 115, width, 120), New Rectangle(0, 0, brImg.Width, brImg.Height), GraphicsUnit.Pixel)
            ' Grey fill from y 235 for 270 pixels, ending at 505 like the other backgrounds.
            br.FillRectangle(New Pen(Color.FromArgb(103, 103, 101)).Brush, New Rectangle(0, 235, width, 270))
            'Dispose because we don't need these objects anymore, and set them to nothing for garbage collection
            br.Dispose()
        End If
        'When someone calls for a BackgroundBox, a copy constructor is called
        Return New Bitmap(backAlmanac)
    End Function
    Public Sub drawText(ByRef g As Graphics, ByVal text As String, ByVal textFont As Font, ByVal locRect As RectangleF, ByVal textColor As Brush, _
                         ByVal textFormat As StringFormat, ByVal title As Boolean, ByVal rollout As Boolean)
        'This function increases rendering time, but it best recreates the original emulator (though sensitive to the actual rendering process used on the original
        'device). Thus, it draws the text multiple times in multiple surrounding areas to enlarge the text with a black border to see it clearly
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim locRectBlacks As RectangleF()
        If title Then
            ReDim locRectBlacks(13)
            locRectBlacks(0) = New RectangleF(locRect.X - 2, locRect.Y, locRect.Width, locRect.Height)
            locRectBlacks(1) = New RectangleF(locRect.X, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(2) = New RectangleF(locRect.X + 2, locRect.Y, locRect.Width, locRect.Height)
            locRectBlacks(3) = New RectangleF(locRect.X, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(4) = New RectangleF(locRect.X + 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(5) = New RectangleF(locRect.X - 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(6) = New RectangleF(locRect.X + 2, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(7) = New RectangleF(locRect.X - 2, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(8) = New RectangleF(locRect.X - 1, locRect.Y - 1, locRect.Width, locRect.Height)
            locRectBlacks(9) = New RectangleF(locRect.X + 1, locRect.Y + 1, locRect.Width, locRect.Height)
            locRectBlacks(10) = New RectangleF(locRect.X + 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(11) = New RectangleF(locRect.X + 3, locRect.Y + 3, locRect.Width, locRect.Height)
            locRectBlacks(12) = New RectangleF(locRect.X + 4, locRect.Y + 4, locRect.Width, locRect.Height)
            locRectBlacks(13) = New RectangleF(locRect.X + 5, locRect.Y + 5, locRect.Width, locRect.Height)
        Else
            ReDim locRectBlacks(11)
            locRectBlacks(0) = New RectangleF(locRect.X - 2, locRect.Y, locRect.Width, locRect.Height)
            locRectBlacks(1) = New RectangleF(locRect.X, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(2) = New RectangleF(locRect.X + 2, locRect.Y, locRect.Width, locRect.Height)
            locRectBlacks(3) = New RectangleF(locRect.X, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(4) = New RectangleF(locRect.X + 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(5) = New RectangleF(locRect.X - 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(6) = New RectangleF(locRect.X + 2, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(7) = New RectangleF(locRect.X - 2, locRect.Y - 2, locRect.Width, locRect.Height)
            locRectBlacks(8) = New RectangleF(locRect.X - 1, locRect.Y - 1, locRect.Width, locRect.Height)
            locRectBlacks(9) = New RectangleF(locRect.X + 1, locRect.Y + 1, locRect.Width, locRect.Height)
            locRectBlacks(10) = New RectangleF(locRect.X + 2, locRect.Y + 2, locRect.Width, locRect.Height)
            locRectBlacks(11) = New RectangleF(locRect.X + 3, locRect.Y + 3, locRect.Width, locRect.Height)
        End If
        For i As Integer = 0 To locRectBlacks.GetUpperBound(0)
            g.DrawString(text, textFont, Brushes.Black, locRectBlacks(i), textFormat)
        Next
        g.DrawString(text, textFont, textColor, locRect, textFormat)
    End Sub
    ''' <summary>
    ''' Months outside 1 to 12 match no case and return Nothing.
    ''' </summary>
    Public Function monthToString(ByVal month As Integer) As String
        Select Case month
            Case 1
                Return "Jan"
            Case 2
                Return "Feb"
            Case 3
                Return "Mar"
            Case 4
                Return "Apr"
            Case 5
                Return "May"
            Case 6
                Return "Jun"
            Case 7
                Return "Jul"
            Case 8
                Return "Aug"
            Case 9
                Return "Sep"
            Case 10
                Return "Oct"
            Case 11
                Return "Nov"
            Case 12
                Return "Dec"
        End Select
    End Function
    'Actually calculates what the current season is
    Public Function currentSeason() As Integer
        '0 is winter, 1 is spring, 2 is summer, 3 is fall
        'Standard calendar: winter - Dec 26 to Mar 30
        '                    spring - Mar 30 to June 20
        '                    summer - June 20 to Sept 20
        '                    fall - Sept 20 to Dec 01
        Dim December As DateTime = New Date(Now.Year, 12, 26, 0, 0, 0)
        Dim Mar As DateTime = New Date(Now.Year, 3, 30, 0, 0, 0)
        Dim June As DateTime = New Date(Now.Year, 6, 20, 0, 0, 0)
        Dim Sept As DateTime = New Date(Now.Year, 9, 20, 0, 0, 0)
        Dim DecFirst As DateTime = New Date(Now.Year, 12, 1, 0, 0, 0)

        If (Now > December OrElse Now < Mar) Then
            Return 0
        ElseIf (Now > Mar AndAlso Now < June) Then
            Return 1
        ElseIf (Now > June AndAlso Now < Sept) Then
            Return 2
        ElseIf (Now > Sept AndAlso Now < DecFirst) Then
            Return 3
        Else
            Return 4
        End If
    End Function
    Private Function loadFile(ByVal filename As String, ByRef _class As Object) As String
        Dim readStream As FileStream
        Try
            ' Only FileNotFoundException is turned into a message here. Any other error from
            ' opening the file, such as a missing directory or a locked file, propagates to the
            ' caller.
            readStream = New FileStream(filename, IO.FileMode.Open)
        Catch ex As IO.FileNotFoundException
            Return ex.Message
        End Try
        'Deserialize the class from the binary formatted file using reflection
        Try
            Dim bSerializer As New BinaryFormatter()
            ' The deserialized object goes back through a ByRef Object parameter. When the caller
            ' passes a typed variable, VB copies it back and converts it after this function
            ' returns, so a file holding the wrong type fails there, outside both Try blocks.
            _class = bSerializer.Deserialize(readStream)
        Catch ex As Exception
            readStream.Close()
            Return ex.Message
        End Try
        readStream.Close()
        ' Callers compare against this exact "Success" string. Any other return value is an
        ' exception message to be shown to the user.
        Return "Success"
    End Function
    Private Sub cTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cTimer.Tick
        Const chance As Integer = 7
        If rNum.Next(0, 11) = chance Then
            config = Nothing
            cTimer.Stop()
        End If
    End Sub
End Module
