' Loads the settings into the configuration form, switches between its panels, and starts the
' emulator once the settings pass their checks and the update step. The form edits working lists
' taken from the settings (observation, travel and regional cities, and profiles), not the
' settings' own collections. Local validation first checks the fields on this thread, then
' disables the controls and hands the observation list to a background validator. That validator
' reports back through processThreadMsg, which drives the progress bar and status bar and
' re-enables the form on "done". A timer clears status-bar text that has stayed the same for one
' tick.
Imports NETXP.Controls.Bars
Imports NETXP.Controls.TaskPane
Imports System, System.ComponentModel, System.Collections, System.Drawing, System.IO, System.Text, System.Net, System.Threading, System.Text.RegularExpressions
Imports System.Data.OleDb
Imports NETXP.Library

Imports NETXP.Win32.WinApi

Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.Win32

Partial Public Class ConfigWindow
    Inherits ThreadMarshalForm

    Private WithEvents updateLink, dlLink, infoLink As XPLink


    ''' <summary>
    ''' Fills every control from config; the order matters because cancelLBEvent must be set while
    ''' regionList is changed here, and the config reset at the end runs after the controls were
    ''' filled from the old values.
    ''' </summary>
    Private Sub ConfigWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        activePanel = StartupPanel
        If Not publicVersion Then
            ' Only when publicVersion is False, the string from latestVersion is compared with
            ' getVersion; any difference, not just a higher number, shows the notice.
            Dim latestV As String = latestVersion()
            If latestV <> getVersion() Then MessageBox.Show("There is a new verison of the WeatherSTAR emulator available, version " & latestV & ". Your version is " & getVersion() & ". Please go to the developer forums to view the latest information.", "New version available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The edit handlers below change obsCityList, not config.obsCities, so additions and edits
        ' stay in this working list until validation or saving uses them.
        obsCityList = CType(config.obsCities.Clone(), CityCollection)
        HomeTown.Text = config.homeCity.Name
        ' Setting SelectedIndex raises regionList_SelectedIndexChanged; the flag makes that
        ' handler skip its logic so regBox and rChoose are set only by this method.
        cancelLBEvent = True
        If config.regionalIndex <> -1 Then
            regionList.SelectedIndex = config.regionalIndex
            rChoose.Enabled = True
        End If
        ' The box is checked for any timing except the pair 15 and 1. Example: interval 15 and
        ' sleep 1 gives True = False, so unchecked; interval 30 and sleep 1 gives checked.
        advTimeCheck.Checked = (config.travelTimerInterval = 15 AndAlso config.travelTimerSleepInterval = 1) = False
        cancelLBEvent = False
        State.Text = config.homeCity.State
        Zone.Text = config.homeCity.Zone

        cc_PCity.City.Text = config.ccCity.Name
        cc_PCity.DisplayName.Text = config.ccCity.DisplayName
        cc_PCity.State.Text = config.ccCity.State
        cc_PCity.ID.Text = config.ccCity.ASOS_ID
        ' The backup current conditions city may be Nothing, in which case its four boxes keep
        ' whatever the designer gave them.
        If Not config.ccBackupCity Is Nothing Then
            cc_BCity.City.Text = config.ccBackupCity.Name
            cc_BCity.DisplayName.Text = config.ccBackupCity.DisplayName
            cc_BCity.State.Text = config.ccBackupCity.State
            cc_BCity.ID.Text = config.ccBackupCity.ASOS_ID
        End If

        'Local forecast:
        ExtTitle.Text = config.extTitle
        loopingCB.Checked = config.loopLF
        startupRunCB.Checked = config.runOnStartup

        Call refreshObsCities()

        'Playlist / songs
        noMusic.Checked = songsAndProfiles.noMusic

        'Travel 
        tCities = CType(config.travelCities.Clone(), CityCollection)

        'Regional
        regionalCities = CType(config.regionalCities.Clone(), CityCollection)

        'Radar
        radarCode.Text = config.radarStation

        'Extra help
        EH.Checked = config.extraHelp
        ' The tooltips follow the extra-help setting here and again in EH_CheckedChanged, so both
        ' places must stay in step.
        ToolTips.Active = config.extraHelp

        'Flavors
        profiles = CType(songsAndProfiles.profiles.Clone(), ObjCollection)
        Call refreshProfiles()

        ' regBox is enabled only if a regional map is already stored;
        ' regionList_SelectedIndexChanged later ties it to the saved regional index instead.
        If Not config.regionalMap Is Nothing Then
            regBox.Enabled = True
        End If

        Call refreshRCities()
        Call refreshTravel()

        ' Starts the timer whose ticks clear unchanged status-bar text; valLocalLink_Click stops
        ' it and resetAfterValidation starts it again.
        statusBarCleanup.Enabled = True
        statusBarCleanup.Start()

        ' The flag is cleared so the reset happens once; the controls above keep the values read
        ' from the earlier config while config itself becomes a new ConfigData.
        If configLoadFailed Then
            configLoadFailed = False
            config = New ConfigData
        End If

        ' Reads the logo from config after the possible reset above, so a reset config leaves the
        ' clear-logo button disabled.
        btnLogoClr.Enabled = Not config.logo Is Nothing

        firstPaintPending = True
    End Sub
   
#Region "Launch"
    Private Sub runEmu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles runEmu.Click
        runEmulator()
    End Sub

    ''' <summary>
    ''' Three checks run in order and each one stops at its first failure with its own message. Then
    ''' the form hides during the update dialog and the emulator window opens. If the update window
    ''' reports an exception, neither the emulator nor this form is shown again.
    ''' </summary>
    Private Sub runEmulator()
        ' The DPI is read from a Graphics made for this form and disposed at once; both axes must
        ' be exactly 96.
        Dim screenG As Graphics = Me.CreateGraphics()
        Dim dpi96 As Boolean = screenG.DpiX = 96.0 AndAlso screenG.DpiY = 96.0
        screenG.Dispose()
        ' enoughData is tested before the display checks, so a user with missing data never sees
        ' the color depth or DPI message.
        If Not config.enoughData Then 'If there isn't enough data, don't run the emulator
            MessageBox.Show("Unable to run the emulator. There is not enough data in the configuration in memory. In order for the emulator to be run, all data in the local, regional, and radar tab must first be verified." & vbCrLf & vbCrLf & "NOTE: Any subsequent changes made to the local, regional, travel, and radar tabs after first-time data verification do NOT take effect until you RE-verify this data by pressing the verify button on the bottom of the tab.", "Not enough data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf currentColorDepth() < 24 Then 'Check for a compatible color depth, as it is set by the operating system and cannot be changed from within the app
            MessageBox.Show("Sorry. Your color depth must be set to at least 24 bits to run the emulator. Your current color depth is only " & currentColorDepth().ToString() & " bits.", "Unsupported color depth", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf Not dpi96 Then 'Check for the correct font DPI settings
            MessageBox.Show("Sorry. You need to have your font DPI setting set to 96 in order to run the emulator. Please change the setting to 96, restart your computer, and rerun the emulator.", "Incompatible DPI setting", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Hide()
        Dim shouldRun As Boolean

        Dim uw As New UpdateWindow()
        uw.ShowDialog()

        ' A failed update still runs the emulator when runOnStartup is set. Example:
        ' updateSucceeded False, runOnStartup False, no exception: the user is asked, and
        ' answering No reaches the Me.Show branch.
        shouldRun = (uw.updateSucceeded OrElse config.runOnStartup)
        If Not shouldRun AndAlso Not uw.exceptionRaised Then
            Dim mbr As System.Windows.Forms.DialogResult

            mbr = MessageBox.Show("The updating process did not complete. Do you want to run the emulator anyway?", "Updating unsuccessful", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            shouldRun = (mbr = System.Windows.Forms.DialogResult.Yes)
        End If

        If shouldRun AndAlso Not uw.exceptionRaised Then
            ' The config is written before the window opens, so the file on disk matches what the
            ' emulator starts with.
            writeFile(configFile, config)
            ' Any earlier emulator window is disposed before a new one replaces emuWin, so only
            ' one is kept.
            If Not emuWin Is Nothing Then emuWin.Dispose()
            emuWin = New EmulatorWindow()
            ' The back reference lets the emulator window reach this form.
            emuWin.configWin = Me
            emuWin.Show()
            emuWin.startLocalForecast()

        ElseIf Not uw.exceptionRaised Then
            Me.Show()
        End If
    End Sub
#End Region

#Region "ChangePanel"
    ''' <summary>
    ''' Hides the current panel and shows the one named by newPanel. Names are matched
    ''' case-sensitively; an unknown name leaves activePanel unchanged, so the same panel is shown
    ''' again.
    ''' </summary>
    Private Sub changePanel(ByVal newPanel As String)
        If Not activePanel Is Nothing Then
            activePanel.Visible = False
        End If
        Select Case newPanel
            Case "Local"
                activePanel = LocalPanel
            Case "Regional"
                activePanel = RegionalPanel
            Case "Radar"
                activePanel = RadarPanel
            Case "Travel"
                activePanel = TravelPanel
            Case "Playlist"
                activePanel = PlaylistPanel
            Case "Flavors"
                activePanel = FlavorsPanel
            Case "Behavior"
                activePanel = BehaviorPanel
        End Select
        activePanel.Visible = True
    End Sub
#End Region

#Region "ThreadMsg"

    'This handles incoming messages from the validate thread
    Public Overrides Sub processThreadMsg(ByRef parms() As Object)
        ' The first element names the command and is lower-cased, so "Done" and "done" match
        ' alike; unknown commands are ignored. The rest of the array depends on the command:
        ' "msgbox" needs four more items (text, caption, buttons, icon), and the others need one
        ' or none.
        Select Case CStr(parms(0)).ToLower
            Case "done" ' Tells the configwin that validation is done
                validateDone()
            Case "msgbox"
                validateMsgBox(CStr(parms(1)), CStr(parms(2)), CType(parms(3), MessageBoxButtons), CType(parms(4), MessageBoxIcon))
            Case "stepbar"
                validateStepBar(CInt(parms(1)))
            Case "error"
                validateError(CStr(parms(1)))
            Case "barvisible"
                validateBarVis(CBool(parms(1)))
            Case "statusmsg"
                validateStatusMsg(CStr(parms(1)))
            Case "barmax"
                validateBarMax(CInt(parms(1)))
        End Select
    End Sub

#End Region

#Region "NavLinks"
    Private Sub flavorLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles flavorLink.Click
        changePanel("Flavors")
    End Sub

    Private Sub playlistLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles playlistLink.Click
        changePanel("Playlist")
    End Sub

    Private Sub LocalLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocalLink.Click
        changePanel("Local")
    End Sub

    Private Sub RegionalLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegionalLink.Click
        changePanel("Regional")
    End Sub

    Private Sub radarLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radarLink.Click
        changePanel("Radar")
    End Sub

    Private Sub TravelLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TravelLink.Click
        changePanel("Travel")
    End Sub

    ''' <summary>
    ''' Builds a ConfigD holding only part of the settings, with cities turned into CityD, and
    ''' writes it to importFile. It then writes the full config and the songs and profiles. Only the
    ''' config write's result is checked, and only its success shows a message.
    ''' </summary>
    Private Sub saveCfgLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveCfgLink.Click
        Dim temp As ConfigD = New ConfigD()
        temp.ccCity = config.ccCity.toCityD()
        temp.extTitle = config.extTitle
        temp.homeCity = config.homeCity.toCityD()
        temp.obsCities = config.obsCities.toCityD()
        temp.regionalCities = config.regionalCities.toCityD()
        temp.radarStation = config.radarStation
        temp.radarX = config.radarX
        temp.radarY = config.radarY
        temp.regionalIndex = config.regionalIndex

        writeFile(importFile, temp)

        If writeFile(configFile, config) Then MessageBox.Show("The configuration file has been successfully saved to disk!", "Configuration saved", MessageBoxButtons.OK, MessageBoxIcon.Information)

        writeFile(profileFile, songsAndProfiles)
    End Sub

#End Region

#Region "Exception"
    ''' <summary>
    ''' Shows the fatal error dialog modally and then exits the application once it closes.
    ''' </summary>
    Public Sub exception(ByVal ex As System.Exception)
        Dim fe As New FatalError(ex)
        fe.ShowDialog()
        Application.Exit()
    End Sub
#End Region

#Region "Validate handlers"

    ''' <summary>
    ''' The getter reports only the task pane's state, while the setter changes both the task pane
    ''' and the panel that is currently active.
    ''' </summary>
    Public Property controlsEnabled() As Boolean
        Get
            Return TaskPane.Enabled
        End Get
        Set(ByVal Value As Boolean)
            TaskPane.Enabled = Value
            activePanel.Enabled = Value
        End Set
    End Property
    Public Sub validateBarVis(ByVal visible As Boolean)
        ProgressBar1.Visible = visible
    End Sub

    Public Sub validateBarMax(ByVal max As Integer)
        ProgressBar1.Maximum = max
    End Sub

    ''' <summary>
    ''' Step is changed only for this call and then set back to 1. Example: Value 3 with stepby 5
    ''' becomes 8.
    ''' </summary>
    Public Sub validateStepBar(ByVal stepby As Integer)
        ProgressBar1.Step = stepby
        ProgressBar1.PerformStep()
        ProgressBar1.Step = 1
    End Sub

    Private Sub EH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EH.CheckedChanged
        config.extraHelp = EH.Checked
        ToolTips.Active = config.extraHelp
    End Sub

    Public Sub validateStatusMsg(ByVal msg As String)
        StatusBar.Text = msg
    End Sub

    Public Sub validateError(ByVal errormsg As String)
        MessageBox.Show(errormsg, "Validation failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub validateDone()
        resetAfterValidation()
    End Sub

    Public Sub validateMsgBox(ByVal msg As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon)
        MessageBox.Show(msg, caption, buttons, icon)
    End Sub

    ''' <summary>
    ''' Undoes what valLocalLink_Click did before starting the validator: empties and hides the bar,
    ''' restarts the cleanup timer and re-enables the controls.
    ''' </summary>
    Public Sub resetAfterValidation()
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False
        statusBarCleanup.Start()
        controlsEnabled = True
    End Sub
#End Region

#Region "Local Tab"
#Region "Latest Observations Box"
    ''' <summary>
    ''' Refuses to add when the working list is full, and rejects a city that cityExists finds
    ''' already in the list. Nothing changes on cancel.
    ''' </summary>
    Private Sub BtnAddCity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddCity.Click
        Dim cw As CityWizard

        If obsCityList.isFull Then
            MessageBox.Show("Sorry, you may only have 7 cities on the latest observations page.", "Unsupported", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        cw = New CityWizard(False)
        cw.StartPosition = FormStartPosition.CenterParent
        cw.Text = "New Observation City"
        cw.ShowDialog()
        If cw.DialogResult = Windows.Forms.DialogResult.Cancel Then
            MessageBox.Show("New observation city addition cancelled.", "Cancelled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Not obsCityList.cityExists(cw.City) Then
            obsCityList.addCity(cw.City)
            ' refreshObsCities clears the list and its selection, so the move buttons are turned
            ' off here rather than left pointing at an old index.
            btnMoveUp.Enabled = False
            btnMoveDown.Enabled = False
            refreshObsCities()
            MessageBox.Show("New observation city added!", "New city added", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Sorry, but there already exists a city with the name and state that you input. There cannot be duplicate cities.", "No duplicate cities", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Returns the working-list entry at the list box's selected index, relying on both lists
    ''' having the same order; with no selection the function returns Nothing.
    ''' </summary>
    Private Function selectedObsCity() As CityClass
        If Not ObsCities.SelectedItem Is Nothing Then
            Return obsCityList.getCity(ObsCities.SelectedIndex)
        End If
    End Function

    ''' <summary>
    ''' The wizard edits a clone, so cancelling leaves the list entry untouched. An unchanged clone
    ''' still matches an existing city, which is why that case falls into the error branch.
    ''' </summary>
    Private Sub obsCityEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obsCityEdit.Click
        Dim cw As New CityWizard(False)
        cw.StartPosition = FormStartPosition.CenterParent

        cw.Text = "Edit Observation City - " & selectedObsCity.Name
        cw.City = CType(selectedObsCity.Clone(), CityClass)

        cw.ShowDialog()

        If cw.DialogResult = Windows.Forms.DialogResult.Cancel Then
            MessageBox.Show("You cancelled the edit city wizard, so your changes were NOT saved.", "Changes discarded", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Not obsCityList.cityExists(cw.City) Then
            ' setEqual writes the edited values into the object already in obsCityList, so its
            ' position in the list is kept.
            selectedObsCity.setEqual(cw.City)
            btnMoveUp.Enabled = False
            btnMoveDown.Enabled = False
            refreshObsCities()
            MessageBox.Show("Your changes to the city have been saved. Please remember to revalidate or it won't be written to config.", "Changes successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Sorry, but you either didn't make any changes to this city, or there already exists another city with the name and ASOS ID that you input. There cannot be duplicate cities.", "Cannot complete the edit process", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from obsCityList in order, so list index i always shows getCity(i).
    ''' Clearing drops the selection, so delete and edit are disabled until a new selection is made.
    ''' </summary>
    Private Sub refreshObsCities()
        ObsCities.Items.Clear()
        For i As Integer = 0 To obsCityList.last()
            ObsCities.Items.Add(obsCityList.getCity(i).Name)
        Next
        BtnDelCity.Enabled = False
        obsCityEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' The index is read before the refresh wipes the selection. Reselecting the item at index - 1
    ''' keeps the moved city selected and raises SelectedIndexChanged, which sets the move buttons
    ''' again.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        Dim index As Integer = ObsCities.SelectedIndex
        btnMoveUp.Enabled = False : btnMoveDown.Enabled = False
        obsCityList.moveUp(index)
        refreshObsCities()

        ' The item is found by its text, so it is the city's name that gets reselected after the
        ' move.
        ObsCities.SelectedItem = ObsCities.Items(index - 1)
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Dim index As Integer = ObsCities.SelectedIndex
        btnMoveUp.Enabled = False : btnMoveDown.Enabled = False
        obsCityList.moveDown(ObsCities.SelectedIndex)
        refreshObsCities()

        ' Same as in btnMoveUp_Click, but the city now sits one place lower.
        ObsCities.SelectedItem = ObsCities.Items(index + 1)

    End Sub

    ''' <summary>
    ''' Enables the move buttons to match the selection's position. Example with seven cities: index
    ''' 0 gives up off and down on, index 6 gives up on and down off, index 3 gives both on. With a
    ''' single item the move buttons are left as they were.
    ''' </summary>
    Private Sub ObsCities_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObsCities.SelectedIndexChanged
        If ObsCities.SelectedItems.Count <> 0 And obsCityList.last > -1 Then
            BtnDelCity.Enabled = True
            obsCityEdit.Enabled = True
            If ObsCities.Items.Count > 1 Then
                If ObsCities.SelectedIndex = 0 Then
                    btnMoveUp.Enabled = False
                    btnMoveDown.Enabled = True
                ElseIf ObsCities.SelectedIndex = obsCityList.last Then
                    btnMoveUp.Enabled = True
                    btnMoveDown.Enabled = False
                Else
                    btnMoveUp.Enabled = True
                    btnMoveDown.Enabled = True
                End If
            End If
        Else
            btnMoveUp.Enabled = False
            btnMoveDown.Enabled = False
            BtnDelCity.Enabled = False
            obsCityEdit.Enabled = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Storing the text in statusBarText means the next timer tick sees it unchanged and clears it.
    ''' </summary>
    Private Sub setStatusBarText(ByVal txt As String)
        statusBarText = txt
        StatusBar.Text = txt
    End Sub

    ''' <summary>
    ''' Text is cleared only when it has stayed the same since the last tick. Text put directly on
    ''' StatusBar, as validateStatusMsg does, is first recorded and then cleared on the following
    ''' tick if nothing replaced it.
    ''' </summary>
    Private Sub statusBarCleanup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statusBarCleanup.Tick
        If statusBarText = StatusBar.Text Then
            statusBarText = ""
            StatusBar.Text = ""
        Else
            statusBarText = StatusBar.Text
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.emulator-home.example")
    End Sub

    Private Sub BtnDelCity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelCity.Click
        ' The name in the prompt and the city removed both come from the selected index, so the
        ' city the user confirms is the one that gets removed.
        Dim mbr As DialogResult = MessageBox.Show("Are you sure you want to delete the city " & obsCityList.getCity(ObsCities.SelectedIndex).Name & "?", "Confirm deletion of city", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If mbr = DialogResult.Yes Then
            BtnDelCity.Enabled = False
            obsCityList.removeCity(ObsCities.SelectedIndex)
            btnMoveUp.Enabled = False
            btnMoveDown.Enabled = False
            refreshObsCities()

        End If
    End Sub

    ''' <summary>
    ''' Runs every check and adds a line to errors for each failure, so one message lists all
    ''' problems at once. Only when all pass does it start the background validator.
    ''' </summary>
    Private Sub valLocalLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles valLocalLink.Click
        Dim errors As String
        Dim success As Boolean = True
        ' Needs a letter first, then at least one letter or space, case-insensitive: "New York"
        ' passes, while "A" and "St. Louis" fail.
        Dim cTitleRegex As New System.Text.RegularExpressions.Regex("^[a-z][a-z ]+$", RegexOptions.IgnoreCase)
        Dim customTitleRegex As New System.Text.RegularExpressions.Regex("^.+$")
        Dim zoneRegex As New System.Text.RegularExpressions.Regex("^\d{3}$")
        ' Exactly two capital letters, and the lookbehind rejects "AK": "NY" passes, "ny" and "AK"
        ' fail.
        Dim zoneAbbvRegex As New System.Text.RegularExpressions.Regex("^[A-Z]{2}(?<!AK)$")
        ' Four capital letters or digits, such as "K123" or "KJFK"; lower case fails.
        Dim asosIDRegex As New System.Text.RegularExpressions.Regex("^[A-Z0-9]{4}$")
        Dim city, homeState, homeZone, pCCcity, pCCstate, pCCid As String

        city = HomeTown.Text
        homeState = State.Text
        homeZone = Zone.Text
        pCCcity = cc_PCity.City.Text
        pCCstate = cc_PCity.State.Text
        pCCid = cc_PCity.ID.Text

        ' Hometown, current conditions city and extended forecast title
        If Not cTitleRegex.Match(city).Success OrElse Not cTitleRegex.Match(pCCcity).Success OrElse customTitleRegex.Match(ExtTitle.Text).Success = False Then success = False : errors &= "- You must enter a hometown, current conditions city, and an extended forecast title. City names, Hometown names, and states may only contain alphabetical characters." & vbCrLf

        ' Same as above:
        If Not zoneAbbvRegex.Match(homeState).Success Then success = False : errors &= "- You must enter a 2 letter state abbreviation for your home state. Alaska is not supported by the emulator at this time and may not be entered." & vbCrLf
        ' The backup city is checked only when isNull reports that it was filled in, so it can be
        ' left empty.
        If Not cc_BCity.isNull Then

            If Not cTitleRegex.Match(cc_BCity.City.Text).Success Then success = False : errors &= "- You must enter a valid city name for the backup current conditions city. City names, Hometown names, and states may only contain alphabetical characters." & vbCrLf
            If Not zoneAbbvRegex.Match(cc_BCity.State.Text).Success Then success = False : errors &= "- You must enter a 2 letter state abbreviation for the backup current conditions city's state. Also, Alaska is not supported at this time, so 'AK' may not be entered as a state name." & vbCrLf
            If Not asosIDRegex.Match(cc_BCity.ID.Text).Success Then success = False : errors &= "- You must enter a 4 character ID for the backup current conditions city." & vbCrLf
        End If
        'Zone section
        If Not zoneRegex.Match(homeZone).Success Then success = False : errors &= "- You must enter a 3 digit zone number." & vbCrLf

        ' Same as above:
        If Not zoneAbbvRegex.Match(pCCstate).Success Then success = False : errors &= "- You must enter a 2 letter state abbreviation for the current conditions state. Also, Alaska is not supported at this time, so 'AK' may not be entered as a state name." & vbCrLf
        If Not asosIDRegex.Match(pCCid).Success Then success = False : errors &= "- You must enter a 4 character ID for the current conditions city." & vbCrLf

        ' The count comes from the list box, which refreshObsCities keeps equal to obsCityList. An
        ' add is refused once the list is full, so fewer than seven is the usual failure here.
        If Not ObsCities.Items.Count = 7 Then success = False : errors &= "- There must be exactly seven (7) cities in the Latest Observations Box." & vbCrLf

        ' Show the error box with collected errors, return out of the sub.
        If Not success Then MessageBox.Show("The following errors occured while attempting to validate the local information:" & vbCrLf & vbCrLf & errors, "Validation failed", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub


        ' The timer is stopped so progress messages are not cleared mid-validation. The controls
        ' stay disabled until the "done" message calls resetAfterValidation.
        statusBarCleanup.Stop()
        controlsEnabled = False

        ' The working list, not config.obsCities, goes to the validator along with this form,
        ' which receives its progress messages.
        validator = New ValidateLocalClass(Me, obsCityList)
        validator.StartThread()
    End Sub

#End Region

#Region "Regional"

#Region "Regional Nav"
    ''' <summary>
    ''' While cancelLBEvent is set, as during loading, nothing is recomputed. Otherwise regBox is
    ''' enabled only when the selection equals the saved regionalIndex, so choosing another region
    ''' disables it.
    ''' </summary>
    Private Sub regionList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles regionList.SelectedIndexChanged
        If Not cancelLBEvent Then
            regBox.Enabled = (config.regionalIndex = regionList.SelectedIndex)

            If Not regionList.SelectedItem Is Nothing Then
                rChoose.Enabled = True
            Else
                rChoose.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected index to a two-letter code and loads "regional" plus that code plus
    ''' ".jpg". Example: index 3 loads "regionalmw.jpg".
    ''' </summary>
    Private Function getMap(ByRef regionalMapList As System.Windows.Forms.ComboBox) As Image
        Dim regionCode As String
        ' The case order must match the order of the items in the list. An index outside 0 to 10
        ' leaves regionCode unset.
        Select Case regionalMapList.SelectedIndex
            Case 0
                regionCode = "ne"
            Case 1
                regionCode = "ec"
            Case 2
                regionCode = "se"
            Case 3
                regionCode = "mw"
            Case 4
                regionCode = "nc"
            Case 5
                regionCode = "sc"
            Case 6
                regionCode = "nw"
            Case 7
                regionCode = "wc"
            Case 8
                regionCode = "sw"
            Case 9
                regionCode = "pr"
            Case 10
                regionCode = "hi"
        End Select
        Return getImage("regional" & regionCode & ".jpg")

    End Function

    ''' <summary>
    ''' Refuses to add when regionalCities is full. The wizard receives the current regional list,
    ''' and the new city is added without a cityExists check here.
    ''' </summary>
    Private Sub newCityR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newCityR.Click
        If regionalCities.isFull Then
            MessageBox.Show("Sorry, the emulator only supports a maximum of 20 regional cities.", "Regional city collection is full", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim cw As New CityWizard(True)
        cw.Text = "New Regional City"
        cw.regionalCities = regionalCities
        cw.StartPosition = FormStartPosition.CenterParent
        cw.ShowDialog()

        If cw.DialogResult = Windows.Forms.DialogResult.Cancel Then
            MessageBox.Show("You cancelled the process for adding a new regional city. As a result, no city was added.", "New city cancelled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        regionalCities.addCity(cw.City)
        Call refreshRCities()

    End Sub

    Private Sub editCityR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles editCityR.Click
        ' The edit works on a clone, so cancelling discards changes without touching the list.
        Dim currCity As CityClass = CType(selectedRCity.Clone(), CityClass)

        Dim cw As New CityWizard(True)
        ' The wizard gets a copy of the list without the city being edited, so the city is not
        ' compared against its own old values.
        Dim otherCities As CityCollection = CType(regionalCities.Clone(), CityCollection)
        otherCities.removeCity(currCity)

        cw.Text = "Edit Regional City - " & currCity.listBoxText()
        cw.regionalCities = otherCities
        cw.StartPosition = FormStartPosition.CenterParent
        cw.City = currCity
        cw.ShowDialog()

        If cw.DialogResult = Windows.Forms.DialogResult.Cancel Then
            MessageBox.Show("You cancelled the edit city process, so your changes were discarded.", "Edit city cancelled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Copies the accepted values into the selected object already in the list; refreshRCities
        ' then sorts again, since the edit may change its place.
        selectedRCity.setEqual(cw.City)
        Call refreshRCities()
        MessageBox.Show("Changes to this city saved!", "City changes have been saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Sorts the collection before listing it, so list box index i always matches getCity(i).
    ''' Clearing drops the selection, so delete and edit stay disabled until a new one is chosen.
    ''' </summary>
    Private Sub refreshRCities()
        regionalLB.Items.Clear()
        regionalCities.Sort()
        For i As Integer = 0 To regionalCities.last
            regionalLB.Items.Add(regionalCities.getCity(i).listBoxText())
        Next
        delRCity.Enabled = False
        editCityR.Enabled = False
    End Sub

#End Region

#End Region

End Class
