Imports System.IO
Imports System.Net

''' <summary>
''' The configuration window's travel, playlist, flavor and behavior panels, Save config and the
''' About box, worked through the window's own controls on a first run's config.
''' </summary>
Public Class ConfigPanelTests
    Implements IDisposable
    ''' <summary>
    ''' The window under test, built anew for each test, since xUnit makes a new instance of the
    ''' class for every test and disposes it afterwards.
    ''' </summary>
    Private w As ConfigWindow
    ''' <summary>
    ''' A folder of its own for each instance, so the config, profile and import files that one test
    ''' saves are never read by another.
    ''' </summary>
    Private dir As String = Path.Combine(Path.GetTempPath(), "ws4000-panels-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The process-wide proxy as it was before any test ran; serve replaces it, and Dispose puts
    ''' this value back.
    ''' </summary>
    Private proxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        ' Startup's three file paths and its first-run config and flavors are all set before the
        ' window is constructed, so the window works on this state and every save goes into dir.
        Directory.CreateDirectory(dir)
        Startup.configFile = Path.Combine(dir, "config.dat")
        Startup.profileFile = Path.Combine(dir, "profiles.dat")
        Startup.importFile = Path.Combine(dir, "import.dat")
        Startup.config = New ConfigData()
        Startup.songsAndProfiles = New SongProfileClass()
        w = New ConfigWindow()
        w.Show()
        ' The first paint is over, so a run-on-startup set by a test does not start the emulator.
        w.Refresh()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        w.Close()
        WebRequest.DefaultWebProxy = proxy
    End Sub

    ' Raises a control's event as a click or double click does (the task pane's links are labels).
    Private Sub raise(ByVal c As Control, ByVal name As String)
        ' Calls the control's protected On-method by reflection with EventArgs.Empty, which raises
        ' the event as user input would; name must be such a method, for example "OnClick" or
        ' "OnDoubleClick".
        c.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' The weather services stand-in over the given data folder, as the program's proxy.
    Private Sub serve(ByVal data As String)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & New WeatherProxy.ProxyServer(data).Start(0))
    End Sub

    Private Function image(ByVal width As Integer, ByVal height As Integer) As String
        ' The result is a blank bitmap file named by its size, for example 138 by 109 gives
        ' "138x109.bmp" in dir; the logo checks only look at its dimensions.
        image = Path.Combine(dir, width & "x" & height & ".bmp")
        Dim bmp As New Bitmap(width, height)
        bmp.Save(image, Imaging.ImageFormat.Bmp)
    End Function

    <Fact>
    Public Sub TravelCityIsEditedSavedAndMoved()
        raise(w.TravelLink, "OnClick")
        ' On the first run's list, entry 1 is Boston with zone 015; the asserts at the end confirm
        ' that config still holds it under that name.
        w.travelCities.SelectedIndex = 1
        Assert.Equal("015", w.tZone.Text)
        w.tName.Text = "Salem"
        w.tSave.PerformClick()
        Assert.Equal("Salem, MA", w.travelCities.Items(1))
        w.travelCities.SelectedIndex = 1
        ' The list starts as [Atlanta, Salem, third city]; Down gives [Atlanta, third, Salem], so
        ' Salem is at index 2; the three Ups move it 2→1→0, and the third Up at the top leaves it
        ' there, with Atlanta at index 1.
        w.tcMoveDown.PerformClick()
        Assert.Equal("Salem, MA", w.travelCities.Items(2))
        w.tcMoveUp.PerformClick() : w.tcMoveUp.PerformClick() : w.tcMoveUp.PerformClick()
        Assert.Equal("Salem, MA", w.travelCities.SelectedItem)
        Assert.Equal("Atlanta, GA", w.travelCities.Items(1))
        ' The window edits its own copy; config gets the cities when they are validated.
        Assert.Equal("Atlanta", Startup.config.travelCities.getCity(0).Name)
        Assert.Equal("Boston", Startup.config.travelCities.getCity(1).Name)
    End Sub

    <Fact>
    Public Sub PlaylistSongGetsAFlavorAndIsRemoved()
        raise(w.playlistLink, "OnClick")
        Dim song As String = Path.Combine(dir, "song.mp3")
        ' One byte is enough, because only the song's path is checked.
        File.WriteAllBytes(song, {0})
        ' Unchecking No music writes straight through to songsAndProfiles, with no save needed.
        w.noMusic.Checked = False
        Assert.False(Startup.songsAndProfiles.noMusic)
        ' Season 2 is the one whose songs are read back below as seasonSongs(2).
        w.seasonList.SelectedIndex = 2
        ' Dialogs.Answer runs the click and answers each dialog it opens in turn; song & ">Open"
        ' gives the file dialog the song's path and clicks Open.
        Dialogs.Answer(Sub() w.addSong.PerformClick(), song & ">Open")
        Assert.Equal(song, w.songList.Items(0))
        w.songList.SelectedIndex = 0
        w.songProfile.SelectedItem = "J"
        w.saveSong.PerformClick()
        Dim summer As ObjCollection = Startup.songsAndProfiles.seasonSongs(2).songs
        Assert.Equal("J", CType(summer.getObj(0), Song).profile)
        ' The same file again is refused; a flavor that no longer exists shows as Default.
        Assert.Contains("Song already exists: The song '" & song & "' already exists in this season's songlist, and is NOT being added.", Dialogs.Answer(Sub() w.addSong.PerformClick(), song & ">Open", "OK").Cast(Of String))
        CType(summer.getObj(0), Song).profile = "Gone"
        ' Clearing the selection first makes the reselection a real change, so the flavor box is
        ' refilled from the song's profile "Gone", which no longer exists.
        w.songList.SelectedIndex = -1 : w.songList.SelectedIndex = 0
        Assert.Equal("Default", w.songProfile.SelectedItem)
        ' "Yes" confirms the removal that remSong asks about.
        Dialogs.Answer(Sub() w.remSong.PerformClick(), "Yes")
        Assert.True(summer.isEmpty)
        w.noMusic.Checked = True
        ' Turning No music back on also disables the season group.
        Assert.True(Startup.songsAndProfiles.noMusic AndAlso Not w.seasonGrp.Enabled)
    End Sub

    <Fact>
    Public Sub FlavorIsMadeEditedSavedRenamedAndDeleted()
        raise(w.flavorLink, "OnClick")
        ' EH is the extra-help setting (see the behavior test, where it writes config.extraHelp);
        ' it is turned off before the segment edits.
        w.EH.Checked = False
        w.profileList.SelectedItem = "Default"
        Dialogs.Answer(Sub() w.newP.PerformClick(), "Mine>OK")
        Assert.Equal("Mine", w.profileList.SelectedItem)
        ' Double-clicking an entry in notBox appends it as the last segment, and double-clicking
        ' one in segBox removes it into RemovedSegments; once Current Conditions is removed,
        ' Regional Observations moves up to index 0.
        w.notBox.SelectedItem = "Local Update"
        raise(w.notBox, "OnDoubleClick")
        w.segBox.SelectedItem = "Current Conditions"
        raise(w.segBox, "OnDoubleClick")
        w.segBox.SelectedItem = "Regional Observations"
        w.pMoveUp.PerformClick()
        ' The duration is in milliseconds, and the set value of 20000 is read back after the save.
        w.segDuration.Text = "20000"
        w.setSegTime.PerformClick()
        Dialogs.Answer(Sub() w.saveP.PerformClick(), "OK")
        Dim saved As Profile = Startup.songsAndProfiles.profiles.find(New Profile("Mine"))
        Assert.Equal("Regional Observations", saved.Segments.getObj(0).name)
        Assert.Equal(20000, saved.Segments.getObj(0).duration)
        Assert.Equal("Local Update", saved.Segments.getObj(saved.Segments.last).name)
        Assert.True(saved.RemovedSegments.objExists(New SegmentInfo("Current Conditions")))
        ' Rename asks for confirmation ("Yes"), takes the new name ("Ours>OK") and then reports
        ' the result ("OK").
        Dialogs.Answer(Sub() w.renF.PerformClick(), "Yes", "Ours>OK", "OK")
        Assert.True(Startup.songsAndProfiles.profiles.objExists(New Profile("Ours")))
        Assert.False(Startup.songsAndProfiles.profiles.objExists(New Profile("Mine")))
        Dialogs.Answer(Sub() w.delP.PerformClick(), "Yes")
        ' Deleting takes the flavor off the window's list at once, but the profiles collection
        ' loses it only when Save is clicked afterwards.
        Assert.DoesNotContain("Ours", w.profileList.Items.Cast(Of String))
        Dialogs.Answer(Sub() w.saveP.PerformClick(), "OK")
        Assert.False(Startup.songsAndProfiles.profiles.objExists(New Profile("Ours")))
    End Sub

    <Fact>
    Public Sub DefaultFlavorStaysAndNewNamesMustBeUnusedAndValid()
        raise(w.flavorLink, "OnClick")
        w.profileList.SelectedItem = "Default"
        ' The Default flavor cannot be deleted or renamed, the name D is already taken and 1D is
        ' refused as an error; Cancel then ends the New Flavor prompt, so the flavor count stays
        ' at 14.
        Dim shown As ArrayList = Dialogs.Answer(Sub()
                                                    w.delP.PerformClick()
                                                    w.renF.PerformClick()
                                                    w.newP.PerformClick()
                                                End Sub, "OK", "OK", "D>OK", "OK", "1D>OK", "OK", "Cancel", "OK")
        Assert.Equal({"Unable to delete flavor", "Unable to rename flavor", "Flavor already exists", "Error", "New Flavor"}, shown.Cast(Of String).Select(Function(m) m.Split(":"c)(0)))
        Assert.Equal(14, w.profileList.Items.Count)
        ' Enter clicks OK as it goes down; its release, which closed the error box, clicks nothing.
        Dim input As New InputWindow("New Flavor", "Name")
        input.Show()
        Dim box As TextBox = input.Controls.OfType(Of TextBox).Single()
        box.Text = "1D"
        ' Raises the text box's key method directly with Return; KeyUp alone opens nothing, while
        ' KeyDown submits "1D" and brings up exactly one error box.
        Dim key = Sub(name As String) box.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Return)})
        Assert.Empty(Dialogs.AutoClose(Sub() key("OnKeyUp")))
        Assert.Single(Dialogs.AutoClose(Sub() key("OnKeyDown")))
        input.Close()
    End Sub

    <Fact>
    Public Sub RegionalCitiesStaySortedAfterDeletesAndAdds()
        Dim cities As New CityCollection(20)
        For Each name As String In {"Ames", "Bemidji", "Cody"}
            ' Tracing the steps: [Ames, Bemidji, Cody], then removing index 2 and then index 1
            ' leaves [Ames]; adding Zumbrota and sorting gives [Ames, Zumbrota].
            cities.addCity(New CityClass(name, "MN", "001"))
        Next
        cities.removeCity(2)
        cities.removeCity(1)
        cities.addCity(New CityClass("Zumbrota", "MN", "001"))
        cities.Sort()
        Assert.Equal({"Ames", "Zumbrota"}, {cities.getCity(0).Name, cities.getCity(1).Name})
    End Sub

    <Fact>
    Public Sub SegmentRulesForDurationsTravelAndTheLastSegment()
        raise(w.flavorLink, "OnClick")
        w.profileList.SelectedItem = "Default"
        ' Each 36 hour period counts; a Local Update makes the total an estimate.
        Assert.Equal("3m 0s 0ms", w.duration.Text)
        Dialogs.Answer(Sub()
                           w.notBox.SelectedItem = "Local Update"
                           raise(w.notBox, "OnDoubleClick")
                       End Sub, "Yes")
        Assert.Equal("3m 10s 0ms (estimated)", w.duration.Text)
        w.segBox.SelectedItem = "Almanac"
        Dim shown As New ArrayList
        ' 999 is below the 1000 millisecond minimum and "12a" is not an integer; AutoClose
        ' collects each refusal that is shown.
        For Each value As String In {"999", "12a"}
            w.segDuration.Text = value
            shown.AddRange(Dialogs.AutoClose(Sub() w.setSegTime.PerformClick()))
        Next
        Assert.Equal({"Invalid duration: You must enter a value of at least 1000 milliseconds", "Invalid duration: You must enter a numeric integer value in milliseconds for the duration"}, shown.Cast(Of String))
        ' Only selecting the travel segment already shows its notice and disables the duration
        ' button.
        Assert.Contains("Travel Cities Forecast: The travel cities forecast has a fixed duration that can not be changed.", Dialogs.AutoClose(Sub() w.segBox.SelectedItem = "Travel Cities Forecast").Cast(Of String))
        Assert.False(w.setSegTime.Enabled)
        w.profileList.SelectedItem = "E"
        ' The first segment of flavor E is removed three times over; the attempt that would empty
        ' the flavor is refused, so one segment stays and the refusal is the last message shown.
        shown = Dialogs.AutoClose(Sub()
                                      For i As Integer = 1 To 3
                                          w.segBox.SelectedIndex = 0
                                          raise(w.segBox, "OnDoubleClick")
                                      Next
                                  End Sub)
        Assert.Equal(1, w.segBox.Items.Count)
        Assert.StartsWith("Can't remove all segments", shown(shown.Count - 1))
    End Sub

    <Fact>
    Public Sub BehaviorSettingsGoToConfigAndTheLogoIsSetAndCleared()
        raise(w.behaviorLink, "OnClick")
        ' These check boxes write to Startup.config as they change, so the assert reads config
        ' itself.
        w.loopingCB.Checked = True
        w.startupRunCB.Checked = True
        w.EH.Checked = False
        Assert.True(Startup.config.loopLF AndAlso Startup.config.runOnStartup AndAlso Not Startup.config.extraHelp)
        ' A 138 by 109 image is taken as the logo, but one pixel more in width (139) is rejected,
        ' and the logo, cleared just before, stays Nothing.
        Dialogs.Answer(Sub() w.btnLogo.PerformClick(), image(138, 109) & ">Open")
        Assert.Equal(138, Startup.config.logo.Width)
        w.btnLogoClr.PerformClick()
        Assert.Null(Startup.config.logo)
        Assert.Contains("Image area too large: The specified image is outside the bounds of the maximum allowable image size", Dialogs.Answer(Sub() w.btnLogo.PerformClick(), image(139, 109) & ">Open", "OK").Cast(Of String))
        Assert.Null(Startup.config.logo)
        ' Advanced travel timing: the track bar sets the interval, more accuracy asks first.
        raise(w.TravelLink, "OnClick")
        w.advTimeCheck.Checked = True
        ' OnScroll is raised by hand, because setting Value alone is not what the test relies on
        ' for the interval to reach config.
        w.travelTiming.Value = 20
        raise(w.travelTiming, "OnScroll")
        ' Declining the prompt unticks the box again; accepting it sets the sleep interval to 0,
        ' and unticking advanced timing restores 15 and 1.
        Dialogs.Answer(Sub() w.moreAccuracy.Checked = True, "No")
        Assert.False(w.moreAccuracy.Checked)
        Dialogs.Answer(Sub() w.moreAccuracy.Checked = True, "Yes")
        Assert.Equal({20, 0}, {Startup.config.travelTimerInterval, Startup.config.travelTimerSleepInterval})
        w.advTimeCheck.Checked = False
        Assert.Equal({15, 1}, {Startup.config.travelTimerInterval, Startup.config.travelTimerSleepInterval})
        ' A loaded config with more accuracy shows it ticked and keeps it.
        Startup.config.travelTimerSleepInterval = 0
        Dim loaded As New ConfigWindow()
        loaded.Show()
        Assert.True(loaded.moreAccuracy.Checked AndAlso Startup.config.travelTimerSleepInterval = 0)
        loaded.Close()
    End Sub

    ' Startup.loadFile, which hands the loaded object back through its ByRef parameter.
    Private Function load(ByVal file As String) As Object
        ' The array carries the ByRef argument: reflection copies the value that loadFile writes
        ' back into args(1).
        Dim args As Object() = {file, Nothing}
        Assert.Equal("Success", Dialogs.CallPrivate(GetType(Startup), Nothing, "loadFile", args))
        Return args(1)
    End Function

    <Fact>
    Public Sub SaveConfigWritesTheThreeFilesAndTheyLoadBack()
        Startup.config.extTitle = "Saved Title"
        w.loopingCB.Checked = True
        w.noMusic.Checked = False
        ' One click writes all three files; each of them is then loaded back through
        ' Startup.loadFile and checked.
        Assert.Equal({"Configuration saved: The configuration file has been successfully saved to disk!"}, Dialogs.AutoClose(Sub() raise(w.saveCfgLink, "OnClick")).Cast(Of String))
        Dim saved As ConfigData = load(Startup.configFile)
        Assert.True(saved.loopLF)
        Assert.Equal("Saved Title", saved.extTitle)
        Assert.False(CType(load(Startup.profileFile), SongProfileClass).noMusic)
        Assert.Equal("Saved Title", CType(load(Startup.importFile), ConfigD).extTitle)
        ' A file that cannot be written is reported instead of the success message.
        Startup.configFile = dir
        ' configFile now names a folder, so the write fails and its error is the only message
        ' shown.
        Assert.StartsWith("Write to disk failed", Dialogs.AutoClose(Sub() raise(w.saveCfgLink, "OnClick"))(0))
    End Sub

    ' The About box, opened from its link; each answer clicks the next control named.
    Private Function about(ByVal ParamArray answers As String()) As IEnumerable(Of String)
        Return Dialogs.Answer(Sub() raise(w.XpLink1, "OnClick"), answers).Cast(Of String)
    End Function

    <Fact>
    Public Sub AboutBoxLooksForUpdatesOnTheUpdateServer()
        serve(WeatherProxy.ProxyServer.DataFolder())
        Assert.Equal({"Version up to date: Your version of the WeatherSTAR emulator appears to be up to date."}, about("Look for updates", "OK", "OK"))
        ' get_updateLink is the getter of the window's update link; FindForm returns the About box
        ' the link sits on, whose version label must show the program's own version.
        Dim box As NETXP.Forms.About = Dialogs.CallPrivate(GetType(ConfigWindow), w, "get_updateLink").FindForm()
        Assert.Equal(Startup.getVersion(), box.ProdVer.Text)
    End Sub

    <Fact>
    Public Sub UpdateLinkReportsANewerVersionOrAnUnreachableServer()
        Dim data As String = Path.Combine(dir, "data")
        Directory.CreateDirectory(data)
        File.WriteAllText(Path.Combine(data, "versions.txt"), "latestWSPublicVersion.txt | 9.0.0.0 BETA")
        serve(data)
        Assert.StartsWith("New version available: There is a new verison of the WeatherSTAR emulator available, version 9.0.0.0 BETA.", about("Look for updates", "OK", "OK").Single())
        ' With no answer the program's own version is taken as the latest.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:1")
        ' The extra "OK" answers the failure message, which comes before the up-to-date notice.
        Assert.Equal({"Update check failed", "Version up to date"}, about("Look for updates", "OK", "OK", "OK").Select(Function(m) m.Split(":"c)(0)))
    End Sub
End Class
