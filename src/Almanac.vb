''' <summary>
''' Draws the almanac screen: sunrise and sunset for today and tomorrow for the home city, then one
''' picture box per moon phase with its name and date. display paints all text onto a copy of the
''' background bitmap. It holds the config lock only while it reads the home city and moon data. It
''' then places the moon boxes over the window, shows them together, sets the panel background and
''' switches the clock on. segClean disposes the boxes made by the last display, so display must run
''' before segClean.
''' </summary>
Public Class Almanac : Inherits SegmentDisplay

    Dim moons() As PictureBox

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
    End Sub

    Protected Overrides Sub segClean()
        Dim ctr As Integer
        ' Disposes every moon box made by the last display call; display allocates a new array
        ' each time.
        For ctr = 0 To moons.GetUpperBound(0)
            moons(ctr).Dispose()
        Next
    End Sub

    Public Overrides Sub display()
        eWin.mainPanel.Height = 505
        eWin.mainPanel.Location = New Point(0, 0)
        ' The background is sized to the panel after its height is fixed at 505. The drawing is
        ' done on a new Bitmap made from it, so background itself stays unmarked.
        background = getBackAlmanac(eWin.mainPanel.Width, eWin.mainPanel.Height)

        Dim backImage As Image = New Bitmap(background)
        Dim StrFormat As New StringFormat
        Dim titleFont As Font = New Font("4000 Monospaced", 28, FontStyle.Regular)
        Dim textFont As Font = New Font("4000 Monospaced", 28, FontStyle.Regular)
        StrFormat.Alignment = StringAlignment.Near
        drawText(Graphics.FromImage(backImage), "Almanac", titleFont, New RectangleF(191, 46, 350, 44), Brushes.Yellow, StrFormat, True, False)

        'draw rise/set headers
        StrFormat.Alignment = StringAlignment.Far
        drawText(Graphics.FromImage(backImage), "Sunrise:", textFont, New RectangleF(65, 150, 170, 44), Brushes.White, StrFormat, False, False)
        drawText(Graphics.FromImage(backImage), "Sunset:", textFont, New RectangleF(65, 185, 170, 44), Brushes.White, StrFormat, False, False)

        ' Filled inside the config lock below, so the phases are read together with the home city
        ' data, and used after the lock is released.
        Dim moonDat() As MoonPhase

        'draw headers and times for rise/set
        SyncLock config

            'draw day of the week + Astronomical Data for today and tomorrow
            Dim ctr2 As Integer
            ' ctr2 0 is today and 1 is tomorrow. Each day's column is shifted 230 pixels right, so
            ' the times start at x 315 for today and 545 for tomorrow.
            For ctr2 = 0 To 1
                StrFormat.Alignment = StringAlignment.Center
                drawText(Graphics.FromImage(backImage), Now.AddDays(ctr2).DayOfWeek.ToString, textFont, New RectangleF(210 + ctr2 * 230, 115, 350, 44), Brushes.Yellow, StrFormat, False, False)
                ' rises and sets return times already moved into the current time zone; the short
                ' time text is lower-cased before drawing.
                StrFormat.Alignment = StringAlignment.Near
                'write rises
                drawText(Graphics.FromImage(backImage), config.homeCity.AstInfo.rises(Now.AddDays(ctr2)).ToShortTimeString.ToLower(), textFont, New RectangleF(315 + ctr2 * 230, 150, 150, 44), Brushes.White, StrFormat, False, False)
                drawText(Graphics.FromImage(backImage), config.homeCity.AstInfo.sets(Now.AddDays(ctr2)).ToShortTimeString.ToLower(), textFont, New RectangleF(315 + ctr2 * 230, 185, 150, 44), Brushes.White, StrFormat, False, False)
            Next

            drawText(Graphics.FromImage(backImage), "Moon Data:", textFont, New RectangleF(71, 233, 350, 44), Brushes.Yellow, StrFormat, False, False)

            'load up the moon data
            moonDat = config.moon.getPhases()
        End SyncLock

        'create pictureboxes for moon phases and icons
        ReDim moons(moonDat.GetUpperBound(0))
        Dim ctr As Integer
        Dim moonGraph As Graphics
        Dim bmp As Image
        StrFormat.Alignment = StringAlignment.Center
        ' Each phase gets a 130 by 130 box. The x step is the width plus 20, so the boxes sit at x
        ' 110, 260, 410 and so on, all at y 325.
        For ctr = 0 To moonDat.GetUpperBound(0)
            moons(ctr) = New PictureBox

            bmp = New Bitmap(130, 130)
            moonGraph = Graphics.FromImage(bmp)
            moonGraph.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' The phase text plus .gif picks the image, which is scaled from its full pixel bounds
            ' onto the whole bitmap.
            moonGraph.DrawImage(getImage(moonDat(ctr).phase & ".gif"), New RectangleF(0, 0, bmp.Width, bmp.Height), getImage(moonDat(ctr).phase & ".gif").GetBounds(GraphicsUnit.Pixel), GraphicsUnit.Pixel)
            moonGraph.Dispose()
            moons(ctr).Width = bmp.Width
            moons(ctr).Height = bmp.Height
            moons(ctr).Image = bmp
            ' Boxes stay hidden while they are built and are all made visible in the loop below.
            moons(ctr).Visible = False
            moons(ctr).Parent = eWin
            moons(ctr).BringToFront()
            moons(ctr).Location = New Point(110 + (ctr * (bmp.Width + 20)), 325)

            'name of current moon phase
            drawText(Graphics.FromImage(backImage), moonDat(ctr).phase, textFont, New RectangleF(moons(ctr).Location.X, 275, moons(ctr).Width, 44), Brushes.White, StrFormat, False, False)
            ' The date goes just under the box, at y 325 + 130 - 8 = 447, and the phase name goes
            ' above it at y 275, both centred on the box width.
            drawText(Graphics.FromImage(backImage), monthToString(moonDat(ctr).time.Month) & " " & moonDat(ctr).time.Day.ToString, textFont, New RectangleF(moons(ctr).Location.X, moons(ctr).Location.Y + moons(ctr).Height - 8, moons(ctr).Width, 44), Brushes.White, StrFormat, False, False)

            'display new image in the pictureBox
            repaintBox(moons(ctr), backImage)
        Next
        For ctr = 0 To moons.GetUpperBound(0)
            moons(ctr).Visible = True
        Next
        'display new image in eWin.mainPanel
        repaintBox(eWin.Logo, backImage)
        eWin.mainPanel.BackgroundImage = backImage
        titleFont.Dispose()
        textFont.Dispose()

        eWin.clockOn = True
    End Sub

End Class
