' Defines the timed screens of the display loop and the record that sets how long each runs.
' SegmentInfo names a segment and carries its duration. RegionalSegment reads its own duration
' from the chosen profile by name. Each screen derives from SegmentDisplay: a caller invokes
' display to draw onto the shared EmulatorWindow, then cleanUp, which drops the background and
' runs the subclass's segClean to dispose its controls and restore window state. RegionalSegment
' draws city names, temperatures and condition icons onto a copy of the regional background, and
' RadarSegment shows one cropped radar image or animates cached local radar frames on a timer.
Imports System.Drawing
Imports System.ComponentModel


#Region "SegmentInfo"
''' <summary>
''' Holds a segment's name, key and duration; isMatch compares only the name, and Clone copies all
''' three fields.
''' </summary>
<Serializable()> Public Class SegmentInfo
    Implements ICloneable
    Private _name As String
    Private _key As String
    Private _duration As Integer
    Public Sub New(ByVal name As String, ByVal key As String, ByVal duration As Integer)
        _key = key
        _name = name
        _duration = duration
    End Sub
    ''' <summary>
    ''' Leaves key Nothing and duration 0, so the instance serves as a name-only probe for lookups
    ''' that rely on isMatch.
    ''' </summary>
    Public Sub New(ByVal name As String)
        _name = name
    End Sub
    ''' <summary>
    ''' Two infos match when their names are equal; key and duration are ignored, so a name-only
    ''' instance can stand in for a full one.
    ''' </summary>
    Public Function isMatch(ByRef other As SegmentInfo)
        Return (_name = other._name)
    End Function
    Public ReadOnly Property name() As String
        Get
            Return _name
        End Get
    End Property
    Public ReadOnly Property key() As String
        Get
            Return _key
        End Get
    End Property
    Public Property duration() As Integer
        Get
            Return _duration
        End Get
        Set(ByVal Value As Integer)
            ' A segment keyed "TF" keeps its duration fixed, because assignments to it are dropped
            ' without notice. A name-only instance has a Nothing key, which differs from "TF", so
            ' its duration can be set.
            If _key <> "TF" Then _duration = Value
        End Set
    End Property
#Region "ICloneable Members"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function
    ''' <summary>
    ''' Returns a fresh SegmentInfo built through the full constructor, so a clone gets all three
    ''' fields directly and bypasses the duration setter and its "TF" check.
    ''' </summary>
    Private Function MemberwiseClone() As Object
        Return New SegmentInfo(_name, _key, _duration)
    End Function
#End Region
End Class
#End Region

#Region "SegmentDisplay"
''' <summary>
''' Holds what every screen shares: the host window, a background image and an interval. Subclasses
''' supply display and segClean.
''' </summary>
Public MustInherit Class SegmentDisplay

    Private emuWin As EmulatorWindow

    ' Local storage variables
    Private _bckground As Image
    Private _interval As Integer

    ' default font
    Protected headerFont As Font

    Protected MustOverride Sub segClean()
    Public MustOverride Sub display()

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        emuWin = eWin
        _interval = interval
    End Sub

    ''' <summary>
    ''' The background is cleared before the subclass releases its own resources; the image itself
    ''' is not disposed here.
    ''' </summary>
    Public Sub cleanUp()
        _bckground = Nothing
        segClean()
    End Sub
    ''' <summary>
    ''' Screens that need to signal when they are done override this; the base reports finished at
    ''' once.
    ''' </summary>
    Public Overridable Function finished() As Boolean
        Return True
    End Function

    Public Property interval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal Value As Integer)
            _interval = Value
        End Set
    End Property

    Protected Property eWin() As EmulatorWindow
        Get
            Return emuWin
        End Get
        Set(ByVal Value As EmulatorWindow)
            emuWin = Value
        End Set
    End Property

    Protected Property background() As Image
        Get
            Return _bckground
        End Get
        Set(ByVal Value As Image)
            _bckground = Value
        End Set
    End Property
End Class
#End Region

#Region "RegionalSegment"
''' <summary>
''' Draws either the regional forecast screen or the regional observations screen, depending on the
''' forecast flag, with one picture box per regional city for its condition icon.
''' </summary>
Public Class RegionalSegment : Inherits CityForecastSegment

    Private condBoxes() As PictureBox
    Private forecast As Boolean

    ''' <summary>
    ''' The interval argument is passed to the base but then replaced by the duration of the
    ''' matching profile segment. The probe carries only a name, which is all isMatch compares.
    ''' </summary>
    Public Sub New(ByRef ewin As EmulatorWindow, ByVal interval As Integer, ByVal forecast As Boolean)
        MyBase.New(ewin, interval)
        Me.forecast = forecast
        If forecast Then
            Me.interval = CType(Startup.chosenProfile.segments.find(New SegmentInfo("Regional Forecast")), SegmentInfo).duration
        Else
            Me.interval = CType(Startup.chosenProfile.segments.find(New SegmentInfo("Regional Observations")), SegmentInfo).duration
        End If
    End Sub

    ''' <summary>
    ''' Disposes the per-city boxes created by display; before the first display condBoxes is
    ''' Nothing and nothing happens.
    ''' </summary>
    Protected Overrides Sub segClean()
        If Not condBoxes Is Nothing Then
            For i As Integer = 0 To condBoxes.GetUpperBound(0)
                If Not condBoxes(i) Is Nothing Then condBoxes(i).Dispose()
            Next
        End If
    End Sub

    Public Overrides Sub display()

        ' The main panel is sized first so the background is fetched at that size. Text is then
        ' drawn on the canvas copy, not on the background image itself.
        eWin.mainPanel.Height = 505
        eWin.mainPanel.Location = New Point(0, 0)

        Me.background = Startup.getBackgroundRegional(eWin.mainPanel.Width, eWin.mainPanel.Height)

        Dim canvas As Image = New Bitmap(Me.background)

        Dim iconFile As String
        Dim temp As String
        Dim tf As StringFormat
        Dim headerFont, tempFont As Font


        Dim i As Integer


        ' Create string format for text
        tf = New StringFormat
        ' Create header font
        headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
        ' Left Aligned text
        tf.Alignment = StringAlignment.Near


        ' One slot per city: regionalCities.last is the inclusive upper bound, the same bound the
        ' city loop below runs to.
        ReDim condBoxes(Startup.config.regionalCities.last)

        tempFont = New Font("4000 Tall Compressed", 35, FontStyle.Regular)

        SyncLock Startup.config

            If forecast Then

                ' Called before chosenDay and cityForecasts are read below.
                Me.initializeIndices(Startup.config.regionalCities)

                Dim r As New RectangleF(200, 38, 304, 44)
                Startup.drawText(Graphics.FromImage(canvas), "Forecast for", headerFont, r, Brushes.Yellow, tf, True, False)
                r = New RectangleF(200, 73, 304, 44)
                Startup.drawText(Graphics.FromImage(canvas), chosenDay, headerFont, r, Brushes.Yellow, tf, True, False)

            Else
                Dim r As New RectangleF(200, 38, 304, 44)
                Startup.drawText(Graphics.FromImage(canvas), "Regional", headerFont, r, Brushes.Yellow, tf, True, False)
                r = New RectangleF(200, 73, 304, 44)
                Startup.drawText(Graphics.FromImage(canvas), "Observations", headerFont, r, Brushes.Yellow, tf, True, False)
            End If


            For i = 0 To Startup.config.regionalCities.last
                ' Get current city

                Dim city As CityClass = Startup.config.regionalCities.getCity(i)

                ' Create new Picture Box for Condition Graphics
                condBoxes(i) = New PictureBox
                ' Each box sits 115 pixels below the city's stored coordinates and stays hidden
                ' until the finished canvas is on the panel.
                condBoxes(i).Location = New Point(city.X, city.Y + 115)
                condBoxes(i).Width = 80
                condBoxes(i).Height = 80
                condBoxes(i).Visible = False
                condBoxes(i).Parent = eWin
                condBoxes(i).BringToFront()


                ' *** ADD CONDITION GRAPHIC ***

                If forecast Then
                    ' Forecast Graphic
                    If Not cityForecasts(i) Is Nothing Then
                        iconFile = cityForecasts(i).forecastImage
                        temp = cityForecasts(i).HighTemp
                    Else
                        iconFile = ""
                    End If
                Else
                    ' Observation graphic
                    If city.Obs.valid Then
                        ' Observation icons take a daylight-adjusted name plus the .gif extension;
                        ' forecast icons use forecastImage as given.
                        iconFile = Startup.applyDaylight(city.Obs.Image, city)
                        iconFile += ".gif"
                        temp = city.Obs.Temperature.ToString
                    Else
                        iconFile = ""
                    End If
                End If

                ' A city with no forecast or an invalid observation gets an empty box and only its
                ' name. temp is not reset between cities, so an empty iconFile is what skips a
                ' missing forecast.
                If iconFile <> "" AndAlso temp <> "" Then
                    ' Set graphic
                    condBoxes(i).Image = Startup.getImage(iconFile)
                    ' Change to right alignment for temperature text
                    tf.Alignment = StringAlignment.Far

                    ' The temperature rectangle is 200 wide and ends 5 pixels past the box's left
                    ' edge, so right-aligned text sits just left of the icon. For a box at (300,
                    ' 215) it spans x 105 to 305 and y 219 to 309.
                    Startup.drawText(Graphics.FromImage(canvas), temp, tempFont, New RectangleF(condBoxes(i).Location.X - 195, condBoxes(i).Location.Y + 4, 200, 90), Brushes.Yellow, tf, False, False)
                End If


                ' *** ADD CITY NAME ***

                tf.Alignment = StringAlignment.Center

                ' Centered in an 800-wide band that starts 393 left of the box and 34 above it.
                ' For the same box the band runs from x -93 to 707, so the name centers on x 307,
                ' and from y 181 to 221.
                Startup.drawText(Graphics.FromImage(canvas), city.getName, headerFont, New RectangleF(condBoxes(i).Location.X - 393, condBoxes(i).Location.Y - 34, 800, 40), Brushes.White, tf, False, False)


            Next i


        End SyncLock

        ' The logo area is repainted from the plain background, not from the canvas with text.
        Startup.repaintBox(eWin.Logo, Me.background)

        eWin.mainPanel.BackgroundImage = canvas

        eWin.clockOn = True

        eWin.BottomBar.BringToFront()

        ' Boxes are repainted against the finished canvas and only then made visible, after the
        ' config lock has been released.
        For i = 0 To condBoxes.GetUpperBound(0)
            Startup.repaintBox(condBoxes(i), canvas)
            condBoxes(i).Visible = True
        Next
        ' The fonts and format are created on each display call, so they are disposed here; the
        ' boxes live until segClean.
        tf.Dispose()
        headerFont.Dispose()
        tempFont.Dispose()

    End Sub

End Class
#End Region

#Region "RadarSegment"
''' <summary>
''' Shows either one still radar image or a looping animation of local radar frames in a panel below
''' a 148-pixel header. The logo and bottom bar are hidden while it runs.
''' </summary>
Public Class RadarSegment : Inherits SegmentDisplay

    Private WithEvents animation As Timer


    ''' <summary>
    ''' Holds CInt of a Boolean, -1 for True and 0 for False; any nonzero value takes the
    ''' single-image path in display.
    ''' </summary>
    Private current As Integer

    ' Set to true when the noRadarIMG needs to be displayed
    Private noRadar As Boolean

    ' Control in which the radars are loaded onto
    Private radarPanel As Panel

    ' stores the current index of the radar images
    ' for animation purposes
    Private index As Integer
    ''' <summary>
    ''' Counts completed passes through the local frames. The animation stops after the third pass
    ''' unless a warning is active.
    ''' </summary>
    Private aniCounter As Integer

    ' cached local radar images
    Private localRadarImages() As Image

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer, ByVal current As Boolean)
        MyBase.New(eWin, interval)
        aniCounter = 0
        Me.current = CInt(current)

        animation = New Timer()
        ' The first tick waits 3000 ms; animation_Tick then switches to 200 ms between frames and
        ' 2500 ms at the end of a pass.
        animation.Interval = 3000

        radarPanel = New Panel()
        radarPanel.Visible = False
        radarPanel.Parent = eWin
        ' The panel starts at y 148, where display ends the shortened main panel, and fills the
        ' rest of the window.
        radarPanel.Location = New Point(0, 148)
        radarPanel.Width = eWin.Width
        radarPanel.Height = eWin.Height - radarPanel.Location.Y

    End Sub

    ''' <summary>
    ''' Undoes what display changed: releases the timer, the panel and the cached frames, and shows
    ''' the logo again. The bottom bar is restored and barTimer restarted at 750 ms only when no
    ''' warning is showing, which matches display hiding the bar only in that case.
    ''' </summary>
    Protected Overrides Sub segClean()
        animation.Dispose()
        eWin.mainPanel.BackgroundImage = Nothing
        radarPanel.Dispose()
        If Not localRadarImages Is Nothing Then
            For Each frame As Image In localRadarImages
                If Not frame Is Nothing Then frame.Dispose()
            Next
        End If
        localRadarImages = Nothing
        If Not eWin.warning Then
            eWin.BottomBar.Visible = True
            eWin.barTimer.Interval = 750
            eWin.barTimer.Start()
        End If
        eWin.Logo.Visible = True
    End Sub

    ' if the radar fails a check, set variables accordingly
    Private Sub failcheck()
        ' If the local radar is stale, current becomes -1, so display takes the single-image path
        ' and shows the unavailable image instead of an animation. A stale current radar only sets
        ' noRadar.
        SyncLock Startup.config

            If current Then
                If Not Startup.config.currentRadar.isCurrent() Then
                    noRadar = True
                End If
            Else
                If Not Startup.config.localRadar.isCurrent Then
                    noRadar = True
                    current = -1
                End If
            End If

        End SyncLock
    End Sub

    Public Overrides Sub display()

        Dim g As Graphics
        Dim tempImage, back As Image

        eWin.clockOn = False

        If Not eWin.warning Then
            eWin.BottomBar.Visible = False
        End If

        eWin.Logo.Visible = False

        eWin.mainPanel.Location = New Point(0, 0)
        eWin.mainPanel.Height = 148
        eWin.mainPanel.BackgroundImage = Nothing

        ' Must run before getBackRadar and the branch below, since it can change current from 0 to
        ' -1.
        Me.failcheck()


        ' Make background image
        Me.background = Startup.getBackRadar(eWin.mainPanel.Width, eWin.mainPanel.Height, Me.current)

        back = New Bitmap(Me.background)

        SyncLock Startup.config

            If current Then
                Dim im As New Bitmap(radarPanel.Width, radarPanel.Height)
                g = Graphics.FromImage(im)

                If noRadar Then
                    radarPanel.BackColor = Color.Black
                    tempImage = Startup.getImage("radarunavail.jpg")
                    ' Centers the unavailable image at its own size. For example, a 300 by 200
                    ' image on a 640 by 332 panel is drawn at (170, 66).
                    g.DrawImage(tempImage, New RectangleF(CSng((radarPanel.Width - tempImage.Width) / 2), CSng((radarPanel.Height - tempImage.Height) / 2), CSng(tempImage.Width), CSng(tempImage.Height)), tempImage.GetBounds(GraphicsUnit.Pixel), GraphicsUnit.Pixel)
                Else
                    ' Crops a 550 by 340 region at radarX, radarY from the latest radar and scales
                    ' it to fill the panel.
                    g.DrawImage(Startup.config.currentRadar.latestRadar, New Rectangle(0, 0, im.Width, im.Height), New RectangleF(Startup.config.radarX, Startup.config.radarY, 550, 340), GraphicsUnit.Pixel)

                End If

                radarPanel.BackgroundImage = im
                radarPanel.Visible = True
                g.Dispose()
                im = Nothing
            Else
                ' Index starts at the last frame, so that frame is shown at once; it is reset to 0
                ' below before the timer starts.
                index = Startup.config.localRadar.imageCollection.last
                ' One cache slot per frame, filled lazily by updateRadar.
                ReDim localRadarImages(index)

                updateRadar()
                radarPanel.Visible = True

                index = 0
                animation.Enabled = True
                animation.Start()
            End If
        End SyncLock

        eWin.mainPanel.BackgroundImage = back

    End Sub

    ''' <summary>
    ''' Shows frame index. On first use the frame is cropped and scaled from the local radar
    ''' collection; later passes reuse the cached bitmap. It reads Startup.config without locking,
    ''' and both callers here hold the lock.
    ''' </summary>
    Public Sub updateRadar()

        If localRadarImages(index) Is Nothing Then

            Dim g As Graphics
            Dim bmp As New Bitmap(radarPanel.Width, radarPanel.Height)
            g = Graphics.FromImage(bmp)
            g.DrawImage(CType(Startup.config.localRadar.imageCollection.getObj(index), Image), New RectangleF(0, 0, bmp.Width, bmp.Height), New RectangleF(Startup.config.radarX, Startup.config.radarY, 550, 340), GraphicsUnit.Pixel)

            localRadarImages(index) = bmp
            bmp = Nothing
            g.Dispose()
        End If

        radarPanel.BackgroundImage = localRadarImages(index)

    End Sub

    ''' <summary>
    ''' With last = 5, display shows frame 5 and the first tick after 3000 ms shows frame 0. Frames
    ''' 1 to 5 then follow 200 ms apart. Showing frame 5 ends a pass, resets index and waits 2500
    ''' ms. After the third pass the timer stops on frame 5, unless a warning is active, in which
    ''' case it keeps looping.
    ''' </summary>
    Private Sub animation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles animation.Tick
        SyncLock Startup.config
            updateRadar()

            If index = Startup.config.localRadar.imageCollection.last Then
                index = 0
                aniCounter += 1
                If aniCounter > 2 AndAlso Not eWin.warning Then
                    animation.Stop()
                Else
                    animation.Interval = 2500
                End If
            Else
                animation.Interval = 200
                index += 1
            End If
        End SyncLock
    End Sub

End Class
#End Region
