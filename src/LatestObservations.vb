''' <summary>
''' One row per observation city: name, temperature, short conditions and wind.
''' </summary>
Public Class LatestObservations : Inherits DataSegment

    ''' <summary>
    ''' Replaces the header font once the base constructor has run, so both title lines use the
    ''' condensed face, as on the other data box screens.
    ''' </summary>
    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
        headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' This screen creates no picture boxes, so there is nothing to dispose.
    ''' </summary>
    Protected Overrides Sub segClean()
    End Sub

    Public Overrides Sub display()
        ' Restores the full-height panel and rebuilds the plain background; the rows are drawn on
        ' a copy of it.
        initWindow()

        Dim canvas As Image = New Bitmap(background)
        Dim g As Graphics = Graphics.FromImage(canvas)
        Dim tf As New StringFormat

        drawText(g, "Latest", headerFont, New RectangleF(200, 38, 304, 44), Brushes.Yellow, tf, True, False)
        drawText(g, "Observations", headerFont, New RectangleF(200, 73, 304, 44), Brushes.Yellow, tf, True, False)
        drawText(g, "WEATHER", bodyFont, New RectangleF(410, 120, 200, 44), Brushes.Yellow, tf, False, False)
        drawText(g, "WIND", bodyFont, New RectangleF(610, 120, 150, 44), Brushes.Yellow, tf, False, False)
        ' Right-aligns "°F" in the same 80-wide cell at x 310 that each row's temperature uses, so
        ' the figures line up under it.
        tf.Alignment = StringAlignment.Far
        drawText(g, "°F", bodyFont, New RectangleF(310, 120, 80, 44), Brushes.Yellow, tf, False, False)

        SyncLock config
            ' Rows are 45 apart from y 160, so seven cities end above the box's bottom edge.
            For i As Integer = 0 To config.obsCities.last
                Dim city As CityClass = config.obsCities.getCity(i)
                ' For the seventh city, i is 6 and y is 430, so its 44-high row ends at 474,
                ' inside the text area that ends at 495.
                Dim y As Integer = 160 + i * 45
                ' The previous row's temperature, or the "°F" header before the first row, left
                ' the format right-aligned, so each row resets it.
                tf.Alignment = StringAlignment.Near
                drawText(g, city.getName, bodyFont, New RectangleF(60, y, 250, 44), Brushes.White, tf, False, False)
                If Not city.Obs.valid Then
                    ' Spans the weather and wind columns together, from x 410 to 760, and the
                    ' temperature cell stays empty.
                    drawText(g, "No Report", bodyFont, New RectangleF(410, y, 350, 44), Brushes.White, tf, False, False)
                    Continue For
                End If
                drawText(g, city.Obs.ShortConditions, bodyFont, New RectangleF(410, y, 200, 44), Brushes.White, tf, False, False)
                If city.Obs.calmWind Then
                    drawText(g, "Calm", bodyFont, New RectangleF(610, y, 150, 44), Brushes.White, tf, False, False)
                Else
                    ' Direction and speed share the 150-wide wind column.
                    drawText(g, city.Obs.WindDirTruncated & " " & city.Obs.WindSpeed.ToString, bodyFont, New RectangleF(610, y, 150, 44), Brushes.White, tf, False, False)
                End If
                tf.Alignment = StringAlignment.Far
                ' Right-aligned, so every temperature ends at x 390, under the "°F" header.
                drawText(g, city.Obs.Temperature.ToString, bodyFont, New RectangleF(310, y, 80, 44), Brushes.White, tf, False, False)
            Next
        End SyncLock
        g.Dispose()

        eWin.mainPanel.BackgroundImage = canvas
        eWin.clockOn = True
    End Sub

End Class
