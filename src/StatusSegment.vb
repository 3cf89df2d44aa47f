Option Strict On

Public Class StatusSegment
    Inherits DataSegment

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
        headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
    End Sub

    Public Overrides Sub display()
        initWindow()
        ' Drawing on a new copy leaves the shared background image unchanged.
        Dim b As Image = New Bitmap(background)
        Dim g As Graphics

        'now create the object to pass to the drawText images
        Dim sf As StringFormat
        sf = New StringFormat
        sf.Alignment = StringAlignment.Near

        g = Graphics.FromImage(b)

        ' Header text is drawn at the top, left-aligned through sf.
        drawText(g, "Updating Data", headerFont, New RectangleF(191, 55, 350, 44), Brushes.Yellow, sf, True, False)
        printData(g, "Please wait while your local forecast obtains the latest weather information...")
        g.Dispose()


        ' The frame replaced here is the previous segment's own copy, so it is released.
        Dim old As Image = eWin.mainPanel.BackgroundImage
        eWin.mainPanel.BackgroundImage = b
        If Not old Is Nothing Then old.Dispose()
        ' The clock is turned on once the finished frame is in place.
        eWin.clockOn = True

    End Sub

    Protected Overrides Sub segClean()
        ' The bar timer restarts with a 750 ms interval whenever this segment is cleaned up.
        eWin.barTimer.Interval = 750
        eWin.barTimer.Start()
    End Sub

End Class
