''' <summary>
''' Base for the screens drawn on the blue data box: it readies the full-height panel and prints
''' body text into the box.
''' </summary>
Public MustInherit Class DataSegment : Inherits SegmentDisplay

    ' The text area inside the blue box, below the logo box that ends at y 142. NWSSegment pages
    ' its text against this size, and its constructor reads it, so it is set here.
    Protected rect As New RectangleF(65, 145, 670, 350)
    ' The body font of every data box screen.
    Protected bodyFont As New Font("4000 Monospaced", 28, FontStyle.Regular)

    Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer)
        MyBase.New(eWin, interval)
    End Sub

    ''' <summary>
    ''' Restores the full panel that the radar and travel screens shrink, and builds the plain
    ''' background that the subclasses copy before drawing.
    ''' </summary>
    Protected Sub initWindow()
        eWin.mainPanel.Height = 505
        eWin.mainPanel.Location = New Point(0, 0)
        background = getBackgroundBox(eWin.mainPanel.Width, eWin.mainPanel.Height)
        repaintBox(eWin.Logo, background)
    End Sub

    ''' <summary>
    ''' Uses the same font and LineLimit format NWSSegment measures with, so a measured page is
    ''' drawn whole.
    ''' </summary>
    Protected Sub printData(ByRef g As Graphics, ByVal text As String)
        Dim format As New StringFormat
        format.FormatFlags = StringFormatFlags.LineLimit
        drawText(g, text, bodyFont, rect, Brushes.White, format, False, False)
    End Sub

End Class
