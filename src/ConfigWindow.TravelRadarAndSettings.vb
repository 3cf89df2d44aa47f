' Handles the settings pages of the configuration window: travel city editing and validation,
' travel timer tuning, radar station setup, logo, music, startup and about/update links. Most
' handlers write straight into Startup.config, the in-memory configuration that other code reads.
' The radar page runs as a sequence: radarValidate_Click downloads a radar into the radar field,
' radarChoose_Click picks a point on it, and rSave_Click copies both into the config. disableRadar
' resets that sequence, so each save needs a fresh validate and choose. Travel validation is
' handed to a ValidateTravelClass that runs on its own thread with the window's controls disabled.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.IO


Partial Public Class ConfigWindow
    Inherits ThreadMarshalForm
#Region " Class variable public/complex acccessors "

#End Region
#Region " Class variables "
#End Region


#Region " Travel saving "
    Private Sub tSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tSave.Click
        ' The name pattern is case-insensitive and accepts letters, space, slash, hyphen, period,
        ' apostrophe and comma. The state pattern has no IgnoreCase, so "TX" passes and "tx"
        ' fails. A zone such as "123" passes, "12" or "1234" fail.
        Dim nameTest As New System.Text.RegularExpressions.Regex("^(?:[a-z/\-\.',]| )+?$", RegexOptions.IgnoreCase)
        Dim zoneTest As New System.Text.RegularExpressions.Regex("^\d{3}$")
        Dim stateTest As New System.Text.RegularExpressions.Regex("^[A-Z]{2}$")
        If nameTest.Match(Me.tName.Text).Success = False OrElse zoneTest.Match(Me.tZone.Text).Success = False OrElse stateTest.Match(Me.tState.Text).Success = False Then
            MessageBox.Show("The Travel City's name may contain only alphabetical characters, its zone must be a 3 digit number, and its state must have 2 alphabetical characters. Your changes were NOT saved.", "Invalid travel city information", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' The entered values are written onto the city object that grabTC returns, and
            ' refreshTravel then redraws the travel list. Nothing is written when any of the three
            ' tests fails.
            Dim tCity As CityClass = Me.grabTC()
            tCity.Name = Me.tName.Text
            tCity.Zone = Me.tZone.Text
            tCity.State = Me.tState.Text
            Me.StatusBar.Text = "Changes to " & tCity.listBoxText() & " have been saved."
            Me.refreshTravel()
        End If
    End Sub
#End Region
#Region " Travel validation "

    Private Sub valTravelLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles valTravelLink.Click
        ' Controls stay disabled while the validator's thread runs, and the status bar cleanup
        ' timer is stopped before that thread starts.
        Me.controlsEnabled = False
        Me.statusBarCleanup.Stop()
        Me.validator = New ValidateTravelClass(Me.tCities, Me)
        Me.validator.StartThread()
    End Sub

#End Region
#Region " Advanced time settings maskers "
    Private Sub advTimeCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles advTimeCheck.CheckedChanged
        ' Unchecking restores the default timing (sleep interval 1, timer interval 15). Checking
        ' loads the current config into the controls instead.
        Me.timeBox.Enabled = Me.advTimeCheck.Checked
        If Me.timeBox.Enabled = False Then
            Startup.config.travelTimerSleepInterval = 1
            Startup.config.travelTimerInterval = 15
        Else
            Me.timeValue.Text = Startup.config.travelTimerInterval.ToString & "ms"
            ' Setting Checked here raises moreAccuracy_CheckedChanged. With a sleep interval of 0
            ' the box becomes checked, and because the interval is not 1 no warning is shown. With
            ' an interval of 1 the box is unchecked and the handler just writes 1 again.
            Me.moreAccuracy.Checked = Startup.config.travelTimerSleepInterval = 0
            ' travelTimerInterval must lie within the trackbar's Minimum..Maximum range, or
            ' assigning Value throws. A programmatic Value change does not raise Scroll, so the
            ' config is not rewritten here.
            Me.travelTiming.Value = Startup.config.travelTimerInterval
        End If
    End Sub

    Private Sub travelTiming_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles travelTiming.Scroll
        Me.timeValue.Text = Me.travelTiming.Value.ToString & "ms"
        Startup.config.travelTimerInterval = Me.travelTiming.Value
    End Sub

    Private Sub moreAccuracy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moreAccuracy.CheckedChanged
        ' A sleep interval of 0 is the high-accuracy mode. The warning appears only when switching
        ' from 1 to 0, so a check made by advTimeCheck_CheckedChanged for a config already at 0
        ' passes silently.
        If Me.moreAccuracy.Checked = True AndAlso Startup.config.travelTimerSleepInterval = 1 Then
            If MessageBox.Show("This will increase accuracy, but sacrifice CPU usage. The CPU usage will be 100% with this option on, however since the timer is run in a separate thread with low priorty, it won't be very noticeable. Also, the scrolling will be susceptible to interruptions from background applications, because the timer thread is set to a low priority with this option turned on. Are you sure you want to enable this option?", "WARNING!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                ' Unchecking here re-enters this handler through the ElseIf branch, which sets the
                ' interval to 1 (it was already 1).
                Me.moreAccuracy.Checked = False
            Else
                Startup.config.travelTimerSleepInterval = 0
            End If
        ElseIf Not Me.moreAccuracy.Checked Then
            Startup.config.travelTimerSleepInterval = 1
        End If
    End Sub

#End Region



#Region " Radar handling "

    Private Sub radarChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radarChoose.Click
        ' The map shows the downloaded radar image, so radar must already have been set by
        ' radarValidate_Click. An X of -1 after the dialog closes means no point was chosen, and
        ' the save step stays disabled.
        Dim mapDialog As WS4000.RegionalMap = New WS4000.RegionalMap(True)
        mapDialog.setBackground(radar.latestRadar)
        mapDialog.Text = "Choose your local radar area"
        mapDialog.ShowDialog(Me)
        If mapDialog.X <> -1 Then
            Me.radarX = mapDialog.X
            Me.radarY = mapDialog.Y
            Me.rSaveBox.Enabled = True
            Me.four.Enabled = True
        Else
            Me.rSaveBox.Enabled = False
            Me.four.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Leaves only the validate step usable and clears the preview, which is the state after a
    ''' failed download, a bad code or a save.
    ''' </summary>
    Private Sub disableRadar()
        Me.previewBox.Enabled = False
        Me.two.Enabled = False
        Me.three.Enabled = False
        Me.rChooseBox.Enabled = False
        Me.rSaveBox.Enabled = False
        Me.four.Enabled = False
        Me.radarValidate.Enabled = True
        Me.radarPreview.BackgroundImage = Nothing
    End Sub
    Private Sub radarValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radarValidate.Click
        ' The pattern is case-sensitive, so only four uppercase letters pass. "KABC" is accepted
        ' and "kabc" or "KAB" go to the error branch.
        Dim radarTester As New System.Text.RegularExpressions.Regex("^[A-Z]{4}$")
        If radarTester.Match(Me.radarCode.Text).Success = True Then
            ' The download happens in the RadarData constructor on this thread. The button stays
            ' disabled until the success path re-enables it, or until disableRadar re-enables it
            ' on failure.
            Me.radarValidate.Enabled = False
            Try
                Me.radar = New RadarData(Me.radarCode.Text)
            Catch ex As RadarException
                disableRadar()
                MessageBox.Show("Unable to download a radar for the code you entered." & ControlChars.CrLf & ex.Message, "Download failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

            Me.two.Enabled = True
            Me.three.Enabled = True
            Me.previewBox.Enabled = True
            Me.rChooseBox.Enabled = True

            'Get the image.
            Dim displayImage As Image = New Bitmap(Me.radarPreview.Width, Me.radarPreview.Height)
            Dim drawer As Graphics = Graphics.FromImage(displayImage)

            drawer.DrawImage(radar.latestRadar, New Rectangle(0, 0, displayImage.Width, displayImage.Height))
            drawer.Dispose()
            Me.radarPreview.BackgroundImage = displayImage
            Me.radarValidate.Enabled = True
        Else
            disableRadar()
            MessageBox.Show("The radar code may only contain alphabetical characters, and must be 4 characters long.", "Invalid radar code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
    End Sub

    Private Sub rSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rSave.Click
        ' Saves the point chosen on the map together with the station of the radar that was
        ' downloaded. This changes memory only, and disableRadar then forces a new validation
        ' before the next save.
        Startup.config.radarX = Me.radarX
        Startup.config.radarY = Me.radarY
        Startup.config.radarStation = Me.radar.radarStation
        disableRadar()
        MessageBox.Show("Radar data saved to configuration in memory. To save the changes to disk, push the save config link under the Essentials catagory.", "Radar changes saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


#End Region

    Private Sub XpLink1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XpLink1.Click
        Dim aboutDialog As New NETXP.Forms.About
        ' The fields updateLink, dlLink and infoLink are the targets of the Handles clauses below.
        ' Assigning the dialog's link controls to them binds updateLink_Click, dlLink_Click and
        ' infoLink_Click to the links shown in this dialog.
        Me.updateLink = aboutDialog.LookForUpdatesLink
        Me.dlLink = aboutDialog.OrderOnlineLink
        Me.infoLink = aboutDialog.ProdInfoLink
        aboutDialog.AppName.Text = "WeatherSTAR 4000 Emulator"
        aboutDialog.AppDesc.Text = "An emulator of the WeatherSTAR 4000 built on the dotnet language platform."
        aboutDialog.BigTitle.Text = "About the WeatherSTAR 4000 emulator"
        aboutDialog.Company.Text = "FenviVel"
        aboutDialog.CopyrightLabel.Text = "WeatherSTAR is © The Weather Channel."
        If Startup.publicVersion Then
            aboutDialog.ProdEdition.Text = "Public beta edition"
        Else
            aboutDialog.ProdEdition.Text = "Closed beta edition"
        End If
        aboutDialog.LicTo.Visible = False
        aboutDialog.LicToLabel.Visible = False
        aboutDialog.ProdVer.Text = Startup.getVersion()
        aboutDialog.OrderOnlineLink.Text = "Download Online"
        aboutDialog.SerialNo.Visible = False
        aboutDialog.StartPosition = FormStartPosition.CenterParent
        aboutDialog.ShowDialog(Me)
    End Sub

    Private Sub notifyBalloon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notifyBalloon.DoubleClick
        ' Restores a minimized window before activating it, so a double-click on the tray icon
        ' brings the window back into view.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.Activate()
    End Sub

    Private Sub noMusic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles noMusic.CheckedChanged
        ' The season choices are disabled while music is off, and the flag is stored on the shared
        ' song and profile settings.
        Me.seasonGrp.Enabled = Not Me.noMusic.Checked
        Startup.songsAndProfiles.noMusic = Me.noMusic.Checked
    End Sub


    Private Sub ConfigWindow_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            ' The song list is reloaded every time the window becomes visible, so changes made
            ' while it was hidden appear.
            Me.refreshSonglist()
        End If
    End Sub

    Private Sub ConfigWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cleanup runs before Dispose, and only for an emulator window that exists and is not yet
        ' disposed. The tray icon is hidden only in that case.
        If Not Me.emuWin Is Nothing AndAlso Me.emuWin.IsDisposed = False Then
            Me.emuWin.cleanup()
            Me.emuWin.Dispose()
            Me.notifyBalloon.Visible = False
        End If
    End Sub

    Private Sub behaviorLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles behaviorLink.Click
        changePanel("Behavior")
    End Sub

#Region " Behavior settings "

    Private Sub loopingCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loopingCB.CheckedChanged
        Startup.config.loopLF = Me.loopingCB.Checked
    End Sub

#End Region

#Region " General settings "

    Private Sub updateLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateLink.Click
        Dim latestVer As String = Startup.latestVersion()
        ' The versions are compared only for string inequality: any difference is reported as a
        ' new version.
        If latestVer <> Startup.getVersion() Then
            MessageBox.Show("There is a new verison of the WeatherSTAR emulator available, version " & latestVer & ". Your version is " & Startup.getVersion() & ". Please go to www.fenvivel.example to view the latest information.", "New version available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Your version of the WeatherSTAR emulator appears to be up to date.", "Version up to date", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub dlLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlLink.Click
        ' Opens the address with the system's default handler.
        System.Diagnostics.Process.Start("http://www.fenvivel.example/index.php?showforum=1")
    End Sub

    Private Sub infoLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles infoLink.Click
        System.Diagnostics.Process.Start("http://www.fenvivel.example/")
    End Sub

    Private Sub startupRunCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startupRunCB.CheckedChanged
        Startup.config.runOnStartup = Me.startupRunCB.Checked
    End Sub

#End Region

    Private Sub btnLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogo.Click
        Dim fileDialog As New OpenFileDialog
        fileDialog.Filter = "Image files (*.bmp, *.jpg, *.gif)|*.bmp;*.jpg;*.gif"
        ' The dialog result is not checked. A cancelled dialog leaves FileName empty, which skips
        ' all loading.
        fileDialog.ShowDialog()
        If fileDialog.FileName <> String.Empty Then
            Try
                Dim fi As New System.IO.FileInfo(fileDialog.FileName)
                ' The size limit is 1,024,000 bytes and is checked before decoding, so a file of
                ' 1,024,001 bytes is rejected without being loaded.
                If fi.Length > 1024000 Then
                    MessageBox.Show("Image file is too big. Please choose a smaller sized (in bytes) image file", "File too big", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                Dim newImg As Image = Image.FromFile(fileDialog.FileName)
                ' Images up to 138 by 109 pixels are kept as the config logo, so 138x109 passes
                ' and 139x109 fails. A rejected image is disposed before the error is shown.
                If newImg.Width <= 138 AndAlso newImg.Height <= 109 Then
                    Startup.config.logo = newImg
                    Me.btnLogoClr.Enabled = True
                    Me.StatusBar.Text = "Logo has been set."
                Else
                    newImg.Dispose()
                    MessageBox.Show("The specified image is outside the bounds of the maximum allowable image size", "Image area too large", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch exp As Exception
                MessageBox.Show(exp.Message, "Unable to load image", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub btnLogoClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogoClr.Click
        Me.btnLogoClr.Enabled = False
        Startup.config.logo = Nothing
        Me.StatusBar.Text = "Logo has been erased from the config."
    End Sub

#Region " Post-load item runs "
    ''' <summary>
    ''' Paint is used as the first moment the window is on screen. firstPaintPending is cleared
    ''' before runEmulator, so later repaints, including any raised while the emulator starts,
    ''' never start it a second time.
    ''' </summary>
    Private Sub ConfigWindow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.firstPaintPending Then
            Me.firstPaintPending = False
            If Startup.config.runOnStartup = True Then
                runEmulator()
            End If
        End If
    End Sub
#End Region

    Private Sub radioBC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioBC.CheckedChanged
        ' Both radio buttons raise CheckedChanged when the selection moves. Acting only for the
        ' newly checked one shows one city panel in front and hides the other.
        If radioBC.Checked Then
            cc_BCity.BringToFront()
            cc_BCity.Visible = True
            cc_PCity.Visible = False
        End If
    End Sub

    Private Sub radioPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioPC.CheckedChanged
        If radioPC.Checked Then
            cc_PCity.BringToFront()
            cc_PCity.Visible = True
            cc_BCity.Visible = False
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

    End Sub

    Private Sub ConfigWindow_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Ctrl+R starts the emulator from the configuration window, and the key is marked as
        ' handled.
        If e.Control = True AndAlso e.KeyCode = Keys.R Then
            e.Handled = True
            runEmulator()
        End If
    End Sub
End Class
