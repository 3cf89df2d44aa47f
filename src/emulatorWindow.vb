' Runs the local forecast show on one form: it plays a song, steps through the chosen profile's
' segments on segTimer, keeps a clock panel and a bottom ticker bar up to date, and can scroll a
' red warning bar from a worker thread. startLocalForecast, called directly or through a "done"
' thread message, prepares the bar and song, shows the first segment through nextSegment and
' starts barTimer. Each segTimer tick calls nextSegment, which replaces currentSegment according
' to the segment key. Each barTimer tick calls advanceTicker, which draws one line of observations
' on a fresh copy of scrollImage and starts rollOut to slide a cover panel off the text. After the
' last segment the show either loops through a StatusSegment and an UpdateClass thread or closes,
' and closing calls cleanup and shows configWin again.
Option Explicit On 

Imports System.Threading
Imports WS4000.Org.Mentalis.Multimedia
Imports System.ComponentModel

Public Class EmulatorWindow
    Inherits ThreadMarshalForm

    Private WithEvents exitItem As System.Windows.Forms.MenuItem

    Dim barIndex As Integer = 0 'What bottom bar information segment is displayed next
    Dim clockBackImage As System.Drawing.Image
    ''' <summary>
    ''' True until the first startLocalForecast call, so the logo is loaded from config only once
    ''' however many times the show loops.
    ''' </summary>
    Dim opening As Boolean = True

    ''' <summary>
    ''' When set, reaching the end of the profile without looping leaves the window open instead of
    ''' closing it.
    ''' </summary>
    Public warning As Boolean
    ''' <summary>
    ''' Blank bottom bar template; every redraw works on a new Bitmap copy of it so text never
    ''' accumulates on the template.
    ''' </summary>
    Dim scrollImage As Image
    ''' <summary>
    ''' Binds the Win32 Beep function, which takes a frequency in hertz and a duration in
    ''' milliseconds.
    ''' </summary>
    Private Declare Function DeclareBeep Lib "kernel32" Alias "Beep" _
       (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Integer
    Public configWin As ConfigWindow
    Dim rollPanel As Panel
    Dim segI As Integer = -1 '//The current segment index
    Dim currentSegment As SegmentDisplay
    Dim song As SoundFile
    Dim titlePrefix As String = "Local Forecast - "
    ''' <summary>
    ''' The font and string format are shared by the ticker and the warning scroller.
    ''' </summary>
    Dim bottomFont As New Font("4000 Monospaced", 28)
    Dim bsf As New StringFormat
    Dim warningText As String = ""
    ''' <summary>
    ''' Created each time the show loops; Closing aborts it if its thread is still alive.
    ''' </summary>
    Private updater As UpdateClass
    Public parsingErrors As Boolean = False
    ''' <summary>
    ''' Set when the segment after the current one is a local radar ("LR"); the next nextSegment
    ''' call then only clears the bar and stops the ticker instead of advancing.
    ''' </summary>
    Private radarNext As Boolean
    Private narration As SoundFile
#Region " start local forecast "
    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' configWin must be assigned before the form closes, because it is shown unconditionally after
    ''' the update thread is stopped and resources are released.
    ''' </summary>
    Private Sub EmulatorWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not updater Is Nothing AndAlso updater.Alive Then updater.Abort()
        cleanup()
        If parsingErrors Then MessageBox.Show("The emulator encountered some parsing errors during the local forecast. The debugging information on these errors is located at " & errorLog & ". Please paste this information in the debugging thread in the " & IIf(publicVersion, "bug report forum", "beta forum") & ".", "Parsing errors", MessageBoxButtons.OK, MessageBoxIcon.Error)
        configWin.Show()
    End Sub
    ''' <summary>
    ''' Timers are stopped before they are disposed, and the song is stopped before disposal only if
    ''' it is still playing; the images and the roll panel are released afterwards.
    ''' </summary>
    Public Sub cleanup()
        If Not scrollThread Is Nothing Then scrollThread.Abort()
        Me.clockTimer.Stop()
        Me.rollOut.Stop()
        Me.barTimer.Stop()
        Me.segTimer.Stop()
        Me.clockTimer.Dispose()
        If Not Me.song Is Nothing Then
            If Me.song.Status = StatusInfo.Playing Then song.StopPlay()
            song.Dispose()
        End If
        If Not Me.currentSegment Is Nothing Then
            Me.currentSegment.cleanUp()
        End If
        Me.rollOut.Dispose()
        Me.barTimer.Dispose()
        Me.segTimer.Dispose()
        clockBackImage = Nothing
        scrollImage = Nothing
        rollPanel = Nothing

    End Sub
    ''' <summary>
    ''' Copies the region of backPnl's background that lies under pnl into a bitmap of pnl's size,
    ''' so pnl appears to show what is behind it; for example a 200x40 panel at (100, 50) takes
    ''' source rectangle (100, 50, 200, 40). pnl's location must be in the same pixel coordinates as
    ''' backPnl's image.
    ''' </summary>
    Private Sub setBackground(ByRef pnl As Panel, ByRef backPnl As Panel)
        Dim panelImage As Image = New Bitmap(pnl.Width, pnl.Height)
        Dim g As Graphics = Graphics.FromImage(panelImage)
        g.DrawImage(backPnl.BackgroundImage, New Rectangle(0, 0, pnl.Width, pnl.Height), _
         New Rectangle(pnl.Location.X, pnl.Location.Y, pnl.Width, pnl.Height), GraphicsUnit.Pixel)
        pnl.BackgroundImage = panelImage
        g.Dispose()
        g = Nothing
        panelImage = Nothing
    End Sub
    ''' <summary>
    ''' The bar is filled red for a warning or blue (43, 62, 143), the same blue as rollPanel, and
    ''' gets a 2-pixel black line at y = 1 followed by two light lines at y = 2 and 3. Its size
    ''' follows BottomBar at the time of the call.
    ''' </summary>
    Private Sub setScrollImage(ByVal warn As Boolean)
        scrollImage = New Bitmap(BottomBar.Width, BottomBar.Height)
        Dim g As Graphics = Graphics.FromImage(scrollImage)
        If warn Then
            g.FillRectangle(Brushes.Red, New RectangleF(0, 0, scrollImage.Width, scrollImage.Height))
        Else
            g.FillRectangle(New Pen(Color.FromArgb(43, 62, 143)).Brush, New RectangleF(0, 0, scrollImage.Width, scrollImage.Height))
        End If
        g.DrawLine(New Pen(Brushes.Black, 2), 0, 1, scrollImage.Width, 1)
        g.DrawLine(New Pen(Color.FromArgb(230, 233, 253), 1), 0, 2, scrollImage.Width, 2)
        g.DrawLine(New Pen(Color.FromArgb(196, 198, 249), 1), 0, 3, scrollImage.Width, 3)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' segI is reset to -1 so that nextSeg starts at segment 0. The first barTimer tick comes after
    ''' 750 ms, after which advanceTicker switches the ticker to 4000 ms.
    ''' </summary>
    Public Sub startLocalForecast()
        If opening Then
            opening = False
            Logo.Image = config.logo
        End If
        segI = -1
        Me.setScrollImage(False)
        Me.BottomBar.BackgroundImage = scrollImage
        Dim songPath As String
        Try
            ' With no configured song the demo file plays. A failure to load or play is reported
            ' in a message box only when looping is off; otherwise the show continues without
            ' music.
            If config.playSong Is Nothing Then
                songPath = demoFile
            Else
                songPath = config.playSong.filename
            End If
            Me.song = New SoundFile(songPath)
            If Not songsAndProfiles.noMusic Then Me.song.Play()
        Catch ex As Exception
            If Not config.loopLF Then MessageBox.Show("An error occured while trying to play the song, '" & songPath & "'. The error details are:" & vbCrLf & vbCrLf & ex.Message, "Unable to play song", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        nextSeg()
        Me.barTimer.Interval = 750
        Me.barTimer.Enabled = True
    End Sub
#End Region
    Private Sub nextSeg()
        nextSegment()
    End Sub
    ''' <summary>
    ''' parms(0) is the message name, compared in lower case. Only "done" has an effect, which
    ''' restarts the forecast.
    ''' </summary>
    Public Overrides Sub processThreadMsg(ByRef parms() As Object)
        Dim type As String = CStr(parms(0)).ToLower
        Select Case type
            Case "done" : startLocalForecast()
            Case "stepbar" '// Note, the barmax message must be recieved before this message.

            Case "barmax"
        End Select
    End Sub
    Private Sub nextSegment()
        ' The segment timer keeps running at the halved interval, so the first half-tick lands
        ' here and the second half-tick moves on to the radar.
        If Me.radarNext Then
            radarNext = False
            Me.BottomBar.BackgroundImage = New Bitmap(Me.scrollImage)
            barTimer.Stop()
            Exit Sub
        End If
        segI += 1

        ' Past the last segment: with looping on, the song is dropped so the next
        ' startLocalForecast creates a new one, a status segment is shown and an update thread is
        ' started. With looping off, the window closes unless a warning is active, in which case
        ' it stays on the last segment with segTimer disabled.
        If segI > chosenProfile.Segments.last Then
            segTimer.Enabled = False
            If config.loopLF Then
                If Not song Is Nothing Then song.StopPlay()
                currentSegment.cleanUp()
                Me.currentSegment = New StatusSegment(Me, 0)
                currentSegment.display()
                barTimer.Stop()
                barIndex = 0
                Me.BottomBar.BackgroundImage = New Bitmap(Me.scrollImage)
                Me.updater = New UpdateClass(Me)
                updater.StartThread()
                If Not song Is Nothing Then song.Dispose()
                song = Nothing
                Exit Sub
            ElseIf Not warning Then
                Me.Close()
                Exit Sub
            End If
        Else
            Dim sI As SegmentInfo = CType(chosenProfile.Segments.getObj(segI), SegmentInfo)
            Me.Text = Me.titlePrefix & "(" & chosenProfile.Name & " flavor) - " & sI.name
            segTimer.Stop()

            ' A local update is skipped when the nowcast is not current; the recursive call
            ' increments segI again, moving on to the following segment.
            If sI.key = "LU" Then
                If Not config.localUpdate.nowcastIsCurrent Then
                    nextSeg()
                    Exit Sub
                End If
            End If
            ' The previous segment is cleaned up before its replacement is constructed.
            If Not currentSegment Is Nothing Then currentSegment.cleanUp()
            Select Case sI.key
                Case "CC" : currentSegment = New CurrentConditions(Me, sI.duration)
                Case "LO" : currentSegment = New LatestObservations(Me, sI.duration)
                Case "RO" : currentSegment = New RegionalSegment(Me, sI.duration, False)
                Case "LU" : currentSegment = New NWSSegment(Me, sI.duration, False)
                Case "36" : currentSegment = New NWSSegment(Me, sI.duration, True)
                Case "EF" : currentSegment = New ExtendedForecast(Me, sI.duration)
                Case "AL" : currentSegment = New Almanac(Me, sI.duration)
                Case "TF" : currentSegment = New TravelCitiesForecast(Me, sI.duration)
                Case "RF" : currentSegment = New RegionalSegment(Me, sI.duration, True)
                Case "CR" : currentSegment = New RadarSegment(Me, sI.duration, True)
                Case "LR" : currentSegment = New RadarSegment(Me, sI.duration, False)
            End Select
            segTimer.Interval = currentSegment.interval '// prepares the seg timer interval

            ' Looks ahead one segment, or two when the next is a skipped "LU". For example, with
            ' keys CC, LU, LR, segI = 0 and a stale nowcast, futureSI is LR, so radarNext becomes
            ' true and a 10000 ms interval becomes 5000.
            If segI + 1 <= chosenProfile.Segments.last Then
                Dim nextSI As SegmentInfo = CType(chosenProfile.Segments.getObj(segI + 1), SegmentInfo)
                Me.radarNext = (nextSI.key = "LR")
                If nextSI.key = "LU" AndAlso Not config.localUpdate.nowcastIsCurrent AndAlso segI + 2 <= chosenProfile.Segments.last Then
                    Dim futureSI As SegmentInfo = CType(chosenProfile.Segments.getObj(segI + 2), SegmentInfo)
                    Me.radarNext = Me.radarNext OrElse futureSI.key = "LR"
                End If
                If Me.radarNext Then segTimer.Interval /= 2 '// To pass sequential radar frames in time
            End If

            segTimer.Start()

            currentSegment.display()
            ' While narration plays, the song is turned down to a third of its volume, and
            ' narrateTmr fires 100 ms after the narration's length to restore it.
            If Not Me.narration Is Nothing Then '// play the narration here
                song.Volume /= 3
                narrateTmr.Interval = Me.narration.Length + 100
                narrateTmr.Enabled = True
                narration.Play()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the song to volume 1000 rather than multiplying back, and fires only once.
    ''' </summary>
    Private Sub narrateTmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles narrateTmr.Tick
        song.Volume = 1000
        Me.narration = Nothing
        narrateTmr.Enabled = False
    End Sub

    ''' <summary>
    ''' Stops sound and every timer, shows the error modally and then ends the whole application. It
    ''' expects song to be set.
    ''' </summary>
    Private Sub fatalerr(ByVal ex As Exception) '// this is here because it's a form that is running in a seperate thread
        song.StopPlay()
        song.Dispose()
        segTimer.Stop()
        barTimer.Stop()
        clockTimer.Stop()
        rollOut.Stop()
        Dim fe As New FatalError(ex)
        fe.ShowDialog()
        Application.Exit()
    End Sub
#Region " Clock functions "
    ''' <summary>
    ''' Builds a 12-hour time with two-digit minutes and seconds. For example, hour 0 becomes
    ''' "12:05:09 AM", hour 12 stays 12 with PM because the PM test is Hour &gt; 11, and hour 13
    ''' gives "1:30:00 PM".
    ''' </summary>
    Private Function currentTime() As String
        Dim pmFlag As Boolean
        Dim h, m, s As Integer
        Dim mStr, sStr As String
        Dim dt As Date = Now

        pmFlag = (dt.Hour > 11)
        h = dt.Hour
        m = dt.Minute
        s = dt.Second
        If h > 12 Then h -= 12
        If h = 0 Then h = 12
        mStr = m.ToString
        sStr = s.ToString
        If mStr.Length = 1 Then mStr = "0" & mStr
        If sStr.Length = 1 Then sStr = "0" & sStr

        currentTime = h.ToString & ":" & mStr & ":" & sStr
        If pmFlag Then
            currentTime &= " PM"
        Else
            currentTime &= " AM"
        End If
    End Function
    ''' <summary>
    ''' Draws on a copy of clockBackImage, which clockOn must have created first.
    ''' </summary>
    Private Sub tickClock() ' // begins the clock's operation.
        Dim clockImg As Image = New Bitmap(clockBackImage)
        Dim clockG As Graphics = Graphics.FromImage(clockImg)
        Dim clockRect As New RectangleF(0, -4, clockImg.Width, clockImg.Height)
        Dim clockFont As New Font("4000 Compressed", 28)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Far
        Dim ct As String = currentTime()
        ' A one-digit hour gets a leading space so that right-aligned times keep the same width;
        ' the day number is padded the same way.
        If ct.Split(":")(0).Length = 1 Then
            ct = " " & ct
        End If
        Dim dayNum As String = Now.Day
        If dayNum.Length = 1 Then
            dayNum = " " & dayNum
        End If
        Dim dow As String = Now.DayOfWeek.ToString.Substring(0, 3).ToUpper
        ' Takes the first three characters after the first comma of the long date, such as "MAR"
        ' from a "Weekday, March day, year" form. If the long date has no comma the match fails
        ' and the month comes out blank.
        Dim month As String = System.Text.RegularExpressions.Regex.Match(Now.ToLongDateString, "^[^,]+?, ([^,]{3}).+?$").Groups(1).ToString.ToUpper()
        Dim clockText As String = ct & vbCrLf & " " & dow & " " & month & " " & dayNum
        drawText(clockG, clockText, clockFont, clockRect, System.Drawing.Brushes.White, sf, False, False)

        clockG.Dispose()
        clockFont.Dispose()
        sf.Dispose()
        ' The old background is disposed only after the panel points at the new one.
        Dim oldImg As Image = clockPanel.BackgroundImage
        clockPanel.BackgroundImage = clockImg
        If Not oldImg Is Nothing Then oldImg.Dispose()
    End Sub
    ''' <summary>
    ''' Setting true brings the panel to front, captures the piece of mainPanel's background under
    ''' it into clockBackImage, which is created once, and draws the time immediately. The
    ''' visibility and clockTimer then follow the value. mainPanel must already have a background
    ''' image.
    ''' </summary>
    Public Property clockOn() As Boolean
        Get
            Return clockPanel.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                clockPanel.BringToFront()
                If clockBackImage Is Nothing Then clockBackImage = New Bitmap(clockPanel.Width, clockPanel.Height)
                Dim clockG As Graphics = Graphics.FromImage(clockBackImage)
                clockG.DrawImage(mainPanel.BackgroundImage, clockBackImage.GetBounds(GraphicsUnit.Pixel), New RectangleF(clockPanel.Location.X, clockPanel.Location.Y, clockPanel.Width, clockPanel.Height), GraphicsUnit.Pixel)
                clockG.Dispose()
                Me.tickClock()
            End If
            clockPanel.Visible = value
            Me.clockTimer.Enabled = value
        End Set
    End Property
    Private Sub clockTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles clockTimer.Tick
        If Me.clockPanel.Visible Then
            tickClock()
        End If
    End Sub
#End Region
#Region " Keyboard and mouse events "
    Private Sub Panel1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mainPanel.MouseDown

        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Right

            Case System.Windows.Forms.MouseButtons.Left

        End Select
    End Sub
#End Region
    Private Sub segTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles segTimer.Tick
        nextSeg()
    End Sub
    ''' <summary>
    ''' The first call builds rollPanel, an 800x100 bar-coloured panel at (80, 6) that covers the
    ''' text; rollOut then slides it right to reveal the text. If the bar is hidden, the method
    ''' returns after resetting the bar image, and barIndex does not advance.
    ''' </summary>
    Private Sub advanceTicker()
        rollOut.Stop()
        If barTimer.Interval <> 4000 Then barTimer.Interval = 4000
        Me.BottomBar.BackgroundImage = New Bitmap(scrollImage)
        Dim barText As String
        If rollPanel Is Nothing Then
            rollPanel = New Panel
            rollPanel.Visible = False
            rollPanel.Parent = BottomBar
            rollPanel.Width = 800
            rollPanel.Height = 100
            rollPanel.Location = New Point(80, 6)
            rollPanel.BackColor = Color.FromArgb(43, 62, 143)
            rollPanel.BringToFront()
            rollPanel.Visible = True
        End If
        If Not BottomBar.Visible Then Exit Sub
        rollPanel.Location = New Point(80, 6)
        Me.bsf.Alignment = StringAlignment.Near

        ' config stays locked while the city's values are read and the text is drawn.
        SyncLock config
            Dim city As CityClass = config.getCC_City()
            ' barIndex walks 0 to 7 and is set to -1 to wrap, since the increment below makes it
            ' 0. An invalid observation wraps after case 1, bad precipitation data wraps after
            ' case 6, and case 7 always wraps.
            Select Case barIndex
                Case 0
                    barText = "Conditions at " & city.getName
                Case 1 : If city.Obs.valid Then barText = city.Obs.Conditions Else barText = "No Current Report" : barIndex = -1
                Case 2
                    barText = "Temp:" & city.Obs.Temperature.ToString.PadLeft(4) & "°F"
                    If city.Obs.windChill Then
                        barText &= "    Wind Chill:" & city.Obs.WindChillValue.ToString.PadLeft(3) & "°F"
                    ElseIf city.Obs.heatIndex Then
                        barText &= "    Heat Index:" & city.Obs.HeatIndexValue.ToString.PadLeft(3) & "°F"
                    End If
                Case 3 : barText = "Humidity:" & city.Obs.Humidity.ToString.PadLeft(4) & "%   Dewpoint:" & city.Obs.Dewpoint.ToString.PadLeft(3) & "°F"
                Case 4 '// Pressure
                    Dim pre As String = city.Obs.BarometerTrend
                    ' With no trend text, the unit " in." is shown in its place.
                    If pre = String.Empty Then pre = " in."
                    barText = "Barometric Pressure: " & city.Obs.Barometer & " " & pre
                Case 5 '// Wind
                    ' A variable ("VRB") wind direction is shown as calm.
                    If city.Obs.calmWind OrElse city.Obs.WindDirShort = "VRB" Then
                        barText = "Wind: Calm"
                    Else
                        Dim dir As String = city.Obs.WindDirShort
                        barText = "Wind: " & dir.PadRight(3) & city.Obs.WindSpeed.ToString.PadLeft(3) & " MPH"
                        If city.Obs.windGust Then
                            barText &= "  Gusts to" & city.Obs.WindGustSpeed.ToString.PadLeft(4)
                        End If
                    End If
                Case 6 : Dim ceiling As String
                    ' -1 means unlimited. A ceiling over 9999 is printed unpadded after a space,
                    ' so 12000 gives " 12000 ft." while 2500 gives ":  2500 ft.".
                    If city.Obs.Ceiling = -1 Then
                        ceiling = " Unlimited"
                    ElseIf city.Obs.Ceiling > 9999 Then
                        ceiling = " " & city.Obs.Ceiling.ToString & " ft."
                    Else
                        ceiling = ":" & city.Obs.Ceiling.ToString.PadLeft(5) & " ft."
                    End If
                    barText = "Visib:" & city.Obs.Visibility.PadLeft(4) & " mi. Ceiling" & ceiling

                    If city.PrecipInfo.badData Then barIndex = -1
                Case 7
                    ' The value is formatted to two decimal places and padded to five characters,
                    ' so 1.5 shows as " 1.50".
                    Dim pval As New Decimal(city.PrecipInfo.PrecipValue)
                    barText = city.PrecipInfo.Month & " Precipitation:" & pval.ToString("0.00").PadLeft(5) & " in"
                    barIndex = -1
            End Select
            ' Draws onto the fresh copy of scrollImage assigned at the top of this method.
            Dim g As Graphics = Graphics.FromImage(Me.BottomBar.BackgroundImage)
            drawText(g, barText, Me.bottomFont, New RectangleF(84, -4, 740, 44), Brushes.White, bsf, False, False)
        End SyncLock
        barIndex += 1
        rollPanel.Visible = True
        rollOut.Enabled = True
    End Sub
    Private Sub barTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barTimer.Tick
        Me.advanceTicker()
    End Sub

    ''' <summary>
    ''' Moves 44 px per tick, so from x = 80 it passes 800 after 17 ticks, and the panel is then
    ''' hidden and the timer stopped.
    ''' </summary>
    Private Sub rollOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rollOut.Tick
        rollPanel.Location = New Point(rollPanel.Location.X + 44, rollPanel.Location.Y)
        If rollPanel.Location.X > 800 Then
            rollPanel.Visible = False
            rollOut.Stop()

        End If
    End Sub
    ''' <summary>
    ''' Escape closes the window and the arrow keys move it 10 px.
    ''' </summary>
    Private Sub EmulatorWindow_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Up : Me.Location = New Point(Me.Location.X, Me.Location.Y - 10)
            Case Keys.Down : Me.Location = New Point(Me.Location.X, Me.Location.Y + 10)
            Case Keys.Left : Me.Location = New Point(Me.Location.X - 10, Me.Location.Y)
            Case Keys.Right : Me.Location = New Point(Me.Location.X + 10, Me.Location.Y)
        End Select
    End Sub

    ''' <summary>
    ''' The Exit item is added only on the first popup, while the menu is still empty.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        If Me.ContextMenu1.MenuItems.Count < 1 Then
            exitItem = New MenuItem("Exit")
            ContextMenu1.MenuItems.Add(exitItem)
        End If
    End Sub
    Private Sub exitItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles exitItem.Click
        Me.Close()
    End Sub

    Private Sub mainPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles mainPanel.Paint

    End Sub
    Private WithEvents warnPanel As MyPanel
    Private Delegate Sub scrollUpdate(ByRef textImg As Image)
    ''' <summary>
    ''' Rectangle the warning text is drawn in; its X moves left as the text scrolls.
    ''' </summary>
    Private warnRect As RectangleF
    ''' <summary>
    ''' The visible slice of warningText, at most 45 characters, starting at warnIdx.
    ''' </summary>
    Private warnText As String
    Private warnIdx As Integer
    Private warnTimer As System.Threading.Timer
    Private scrollThread As System.Threading.Thread
    ''' <summary>
    ''' Requires warningText to have at least 45 characters and rollPanel to exist already, since
    ''' both are used without checks. It stops the ticker, switches to the red bar and starts the
    ''' tone and scroll threads, the scroller at below-normal priority.
    ''' </summary>
    Private Sub beginWarning()
        Me.warnRect = New RectangleF(800, -5, 900, 44)

        warning = True
        Me.barTimer.Stop()
        Me.rollPanel.Visible = False
        Me.setScrollImage(True)
        Me.warnText = Me.warningText.Substring(0, 45)
        Me.BottomBar.BackgroundImage = New Bitmap(Me.scrollImage)
        Dim beepThread As New System.Threading.Thread(AddressOf warntone)
        beepThread.Name = "Warning Beep"
        beepThread.Start()
        Me.scrollThread = New System.Threading.Thread(AddressOf scrollworker)
        scrollThread.Priority = ThreadPriority.BelowNormal
        scrollThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through Invoke; it swaps the bar's foreground image and disposes the
    ''' previous one.
    ''' </summary>
    Private Sub updateTextImg(ByRef textImg As Image)
        Dim old As Image = Me.BottomBar.Image
        Me.BottomBar.Image = textImg
        If Not old Is Nothing Then old.Dispose()
    End Sub
    ''' <summary>
    ''' Every 10 ms the text moves 3 px left. The rectangle starts at x = 800 to scroll in from the
    ''' right; once it passes -23 it jumps back to -5 and the window moves one character, so each
    ''' character takes seven frames at -5, -8, ... -23. The loop ends when warnIdx reaches the text
    ''' length.
    ''' </summary>
    Private Sub scrollworker()
        While warnIdx < warningText.Length
            warnRect.X -= 3
            If warnRect.X < -23 Then
                warnRect.X = -5
                warnIdx += 1
                ' For a 100-character text, index 54 still gets a full 45-character slice, index
                ' 55 gets the remaining 45, and later indexes get shorter tails.
                If warnIdx + 45 <= warningText.Length - 1 Then
                    Me.warnText = Me.warningText.Substring(warnIdx, 45)
                ElseIf warnIdx <= Me.warningText.Length Then
                    warnText = Me.warningText.Substring(warnIdx)
                Else
                    Me.warnText = ""
                End If
            End If
            Dim textImg As New Bitmap(Convert.ToInt32(warnRect.Width), Convert.ToInt32(warnRect.Height))
            Dim g As Graphics = Graphics.FromImage(textImg)
            drawText(g, Me.warnText, Me.bottomFont, Me.warnRect, Brushes.White, bsf, False, False)
            g.Dispose()
            ' Invoke blocks this worker until the UI thread has swapped the image; cleanup aborts
            ' the thread.
            Me.Invoke(New scrollUpdate(AddressOf updateTextImg), New Object() {textImg})
            textImg = Nothing
            System.Threading.Thread.Sleep(10)
        End While
    End Sub
    ''' <summary>
    ''' Sleeps for the sound's length plus 500 ms before disposing it, so the disposal does not cut
    ''' off playback.
    ''' </summary>
    Private Sub warntone()
        Dim wav As SoundFile = New SoundFile("star.wav")
        wav.Play()
        System.Threading.Thread.Sleep(wav.Length + 500)
        wav.Dispose()
        Dim i As Integer
        For i = 1 To 5 '//Beep phase 1
        Next
    End Sub
    ''' <summary>
    ''' Any show or hide of the bar restarts the ticker at "Conditions at".
    ''' </summary>
    Private Sub BottomBar_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomBar.VisibleChanged
        Me.barIndex = 0
    End Sub
End Class
