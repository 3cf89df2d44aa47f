''' <summary>
''' Three columns of the home city's extended forecast: day, icon, text, low and high.
''' </summary>
Public Class ExtendedForecast : Inherits DataSegment

    Private dayBoxes() As PictureBox

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
        headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
    End Sub

    Protected Overrides Sub segClean()
        If Not dayBoxes Is Nothing Then
            For i As Integer = 0 To dayBoxes.GetUpperBound(0)
                dayBoxes(i).Dispose()
            Next
        End If
    End Sub

    Public Overrides Sub display()
        initWindow()

        Dim canvas As Image = New Bitmap(background)
        Dim g As Graphics = Graphics.FromImage(canvas)
        Dim tf As New StringFormat
        Dim tempFont As New Font("4000 Tall Compressed", 35, FontStyle.Regular)
        Dim days() As WeatherForecast = Nothing

        SyncLock config
            drawText(g, config.extTitle, headerFont, New RectangleF(200, 38, 304, 44), Brushes.Yellow, tf, True, False)
            drawText(g, "Extended Forecast", headerFont, New RectangleF(200, 73, 350, 44), Brushes.Yellow, tf, True, False)

            ' A parse failure is logged like the other forecast screens and then shown as bad data.
            If Not config.homeCity.Forecast.badData() Then
                Try
                    days = config.homeCity.Forecast.extendedForecast()
                Catch forecE As ForecastException
                    writeError("Parsing error:" & vbNewLine & forecE.ToString())
                    eWin.parsingErrors = True
                End Try
            End If
        End SyncLock

        If days Is Nothing Then
            ' The line feeds push the message down the page, as NWSSegment does.
            printData(g, New String(vbLf, 3) & "    Temporarily Unavailable")
        Else
            tf.Alignment = StringAlignment.Center
            ReDim dayBoxes(2)
            ' Columns are 230 wide and start 245 apart, at x 40, 285 and 530. The day names start below
            ' the logo box, which ends at y 142.
            For i As Integer = 0 To 2
                Dim x As Integer = 40 + i * 245
                drawText(g, days(i).Day, bodyFont, New RectangleF(x, 145, 230, 44), Brushes.Yellow, tf, False, False)
                drawText(g, days(i).ForecastText, bodyFont, New RectangleF(x, 275, 230, 90), Brushes.White, tf, False, False)
                drawText(g, "Lo", bodyFont, New RectangleF(x, 365, 115, 44), Brushes.Yellow, tf, False, False)
                drawText(g, "Hi", bodyFont, New RectangleF(x + 115, 365, 115, 44), Brushes.Yellow, tf, False, False)
                drawText(g, days(i).LowTemp, tempFont, New RectangleF(x, 405, 115, 60), Brushes.White, tf, False, False)
                drawText(g, days(i).HighTemp, tempFont, New RectangleF(x + 115, 405, 115, 60), Brushes.White, tf, False, False)

                ' The boxes stay hidden until the finished canvas is behind them.
                dayBoxes(i) = New PictureBox
                dayBoxes(i).Image = getImage(days(i).forecastImage)
                dayBoxes(i).Width = dayBoxes(i).Image.Width
                dayBoxes(i).Height = dayBoxes(i).Image.Height
                dayBoxes(i).Location = New Point(x + 115 - dayBoxes(i).Width \ 2, 190)
                dayBoxes(i).Visible = False
                dayBoxes(i).Parent = eWin
                dayBoxes(i).BringToFront()
            Next
        End If
        g.Dispose()

        eWin.mainPanel.BackgroundImage = canvas
        eWin.clockOn = True
        If Not dayBoxes Is Nothing Then
            For i As Integer = 0 To 2
                repaintBox(dayBoxes(i), canvas)
                dayBoxes(i).Visible = True
            Next
        End If
    End Sub

End Class
