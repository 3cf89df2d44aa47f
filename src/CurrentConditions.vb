''' <summary>
''' Shows the current-conditions city's report: temperature, conditions, icon and wind on the left,
''' the other readings on the right.
''' </summary>
Public Class CurrentConditions : Inherits DataSegment

    Private condBox As PictureBox

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
        headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
    End Sub

    Protected Overrides Sub segClean()
        If Not condBox Is Nothing Then condBox.Dispose()
    End Sub

    ''' <summary>
    ''' One reading in the right column: the label left-aligned and the value right-aligned.
    ''' </summary>
    Private Sub drawRow(ByRef g As Graphics, ByVal label As String, ByVal value As String, ByVal y As Integer)
        Dim tf As New StringFormat
        drawText(g, label, bodyFont, New RectangleF(410, y, 340, 44), Brushes.White, tf, False, False)
        tf.Alignment = StringAlignment.Far
        drawText(g, value, bodyFont, New RectangleF(410, y, 340, 44), Brushes.White, tf, False, False)
    End Sub

    Public Overrides Sub display()
        initWindow()

        ' Text is drawn on a copy so the plain background stays available for the box repaint.
        Dim canvas As Image = New Bitmap(background)
        Dim g As Graphics = Graphics.FromImage(canvas)
        Dim tf As New StringFormat

        drawText(g, "Current", headerFont, New RectangleF(200, 38, 304, 44), Brushes.Yellow, tf, True, False)
        drawText(g, "Conditions", headerFont, New RectangleF(200, 73, 304, 44), Brushes.Yellow, tf, True, False)
        tf.Alignment = StringAlignment.Center

        SyncLock config
            Dim city As CityClass = config.getCC_City()
            Dim obs As WeatherReport = city.Obs
            drawText(g, city.getName, bodyFont, New RectangleF(410, 125, 340, 44), Brushes.Yellow, tf, False, False)

            If Not obs.valid Then
                ' The same words the bottom bar shows for a missing report.
                drawText(g, "No Current Report", bodyFont, New RectangleF(0, 280, 800, 44), Brushes.White, tf, False, False)
            Else
                drawText(g, obs.Temperature.ToString & "°", New Font("4000 Tall Compressed", 48, FontStyle.Regular), New RectangleF(50, 140, 340, 70), Brushes.White, tf, False, False)
                drawText(g, obs.CurrentConditions, bodyFont, New RectangleF(50, 210, 340, 44), Brushes.White, tf, False, False)

                ' The box stays hidden until the finished canvas is behind it.
                condBox = New PictureBox
                condBox.Image = getImage(applyDaylight(obs.Image, city) & ".gif")
                condBox.Width = condBox.Image.Width
                condBox.Height = condBox.Image.Height
                condBox.Location = New Point(220 - condBox.Width \ 2, 255)
                condBox.Visible = False
                condBox.Parent = eWin
                condBox.BringToFront()

                ' A variable wind counts as calm, as on the bottom bar. The rectangle is two lines
                ' high so a long direction wraps.
                If obs.calmWind Then
                    drawText(g, "Wind: Calm", bodyFont, New RectangleF(50, 345, 340, 80), Brushes.White, tf, False, False)
                Else
                    drawText(g, "Wind: " & obs.WindDirLong & " " & obs.WindSpeed.ToString, bodyFont, New RectangleF(50, 345, 340, 80), Brushes.White, tf, False, False)
                    If obs.windGust Then
                        drawText(g, "Gusts to " & obs.WindGustSpeed.ToString, bodyFont, New RectangleF(50, 425, 340, 44), Brushes.White, tf, False, False)
                    End If
                End If

                drawRow(g, "Humidity:", obs.Humidity.ToString & "%", 170)
                drawRow(g, "Dewpoint:", obs.Dewpoint.ToString & "°", 210)
                ' -1 means no ceiling was reported.
                If obs.Ceiling = -1 Then
                    drawRow(g, "Ceiling:", "Unlimited", 250)
                Else
                    drawRow(g, "Ceiling:", obs.Ceiling.ToString & " ft.", 250)
                End If
                drawRow(g, "Visibility:", obs.Visibility & " mi.", 290)
                drawRow(g, "Pressure:", obs.Barometer & " " & obs.BarometerTrend, 330)
                If obs.windChill Then
                    drawRow(g, "Wind Chill:", obs.WindChillValue.ToString & "°", 370)
                ElseIf obs.heatIndex Then
                    drawRow(g, "Heat Index:", obs.HeatIndexValue.ToString & "°", 370)
                End If
            End If
        End SyncLock
        g.Dispose()

        eWin.mainPanel.BackgroundImage = canvas
        eWin.clockOn = True
        If Not condBox Is Nothing Then
            repaintBox(condBox, canvas)
            condBox.Visible = True
        End If
    End Sub

End Class
