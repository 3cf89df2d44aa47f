''' <summary>
''' Shows one text screen of a weather broadcast in one of two modes, chosen by zone. In zone mode
''' it shows forecast periods 1 to 3, one per timer tick, with any bulletins placed before the first
''' period. Otherwise it shows the local update text, split across as many screens as it needs.
''' display draws a page through print, and print carries the words that don't fit in leftOver to
''' the next page. The advance timer calls display on every tick until finished is true. Reads of
''' the shared config are made under SyncLock.
''' </summary>
Public Class NWSSegment
	Inherits DataSegment
	Private zone As Boolean
	Private gotLU As Boolean
	Private WithEvents advance As System.Windows.Forms.Timer
	Private leftOver As String
	Private period As Integer

	''' <summary>
	''' The segment's total interval is set here. In zone mode it is three ticks, one per forecast
	''' period; otherwise it is one tick per screen of text, counted below.
	''' </summary>
	Public Sub New(ByRef eWin As EmulatorWindow, ByVal interval As Integer, ByVal zone As Boolean)
		MyBase.New(eWin, interval)
		Me.zone = zone
		advance = New Timer
		advance.Interval = interval
		If zone Then
			MyBase.interval = advance.Interval * 3
			headerFont = New Font("4000 Condensed", 28, FontStyle.Regular)
		Else
			headerFont = New Font("4000 Monospaced", 28, FontStyle.Regular)
			Dim text = ""
			Dim count As Integer = 0
			SyncLock config
				text = config.localUpdate.nowCastText
			End SyncLock
			' Each pass drops the characters that fit on one screen, so count ends as the number
			' of screens; text needing 2.3 screens gives count 3 and an interval of interval * 3.
			Do While text <> ""
				text = text.Substring(charsFitNum(text))
				count += 1
			Loop
			MyBase.interval = interval * count
		End If
		' The timer stays off until the first display call turns it on.
		advance.Enabled = False
		leftOver = ""
		' period is 1-based and picks which forecast text display shows next.
		period = 1
	End Sub

	Public Overrides Function finished() As Boolean
		' AndAlso binds tighter than OrElse. Zone mode is unfinished while period is at most 3,
		' and text mode while overflow remains. display raises period after printing, so zone mode
		' is finished after its third page.
		If period <= 3 AndAlso zone OrElse leftOver <> "" AndAlso Not zone Then
			Return False
		Else
			Return True
		End If
	End Function

	Protected Overrides Sub segClean()
		eWin.noaaLogo.Visible = False
		advance.Dispose()
	End Sub

	Private Function removeCharPrefix(ByVal str As String, ByVal startwith As String) As String
		Do While str.StartsWith(startwith)
			str = str.Substring(startwith.Length, str.Length - startwith.Length)
		Loop
		Return str
	End Function

	''' <summary>
	''' Measures against the segment's rect with the body font. LineLimit counts only whole lines
	''' that fit, so fit is the number of characters on fully visible lines.
	''' </summary>
	Private Function charsFitNum(ByVal dataText As String) As Integer
		Dim fit, lineFilled As Integer
		Dim format = New StringFormat
		format.FormatFlags = StringFormatFlags.LineLimit
		Dim printFont = New Font("4000 Monospaced", 28, FontStyle.Regular)
		Dim size = New SizeF(rect.Width, rect.Height)
		Dim g = eWin.CreateGraphics
		g.MeasureString(dataText, printFont, size, format, fit, lineFilled)
		g.Dispose()
		printFont.Dispose()
		Return fit  'Chars that fit
	End Function

	''' <summary>
	''' Puts the previous page's overflow in front of the new text, then trims words from the end
	''' until the rest fits. Example: if only "a b" of "a b c" fits, the page shows "a b" and
	''' leftOver becomes " c". The leading space is stripped on the next call.
	''' </summary>
	Private Sub print(ByVal data As String)
		If leftOver <> "" Then
			leftOver = removeCharPrefix(leftOver, " ")
			leftOver = removeCharPrefix(leftOver, vbLf)
			leftOver = removeCharPrefix(leftOver, vbCrLf)
			data = leftOver & data
		End If
		leftOver = ""
		Dim dataNum As Integer = data.Length
		Dim b = New Bitmap(background)
		Dim g = Graphics.FromImage(b)
		dataNum = charsFitNum(data)
		Do While (dataNum < data.Length)
			' The last word is the text after the final space. The Substring drops that word and
			' the space before it.
			Dim lastWord = data.Split(" ")(data.Split(" ").GetUpperBound(0))
			data = data.Substring(0, data.Length - (lastWord.Length + 1))
			leftOver = " " & lastWord & leftOver
			dataNum = charsFitNum(data)
		Loop
		' Drawing goes onto a copy of the background, and the copy becomes the panel's image.
		printData(g, data)
		eWin.mainPanel.BackgroundImage = b
		eWin.clockOn = True
		eWin.noaaLogo.BringToFront()
		b = Nothing
		g.Dispose()
	End Sub

	Private Sub initWin()
		initWindow()
		eWin.noaaLogo.Image = getImage("noaa.gif")
		repaintBox(eWin.noaaLogo, background)
		eWin.noaaLogo.Visible = True
	End Sub

	''' <summary>
	''' In zone mode the header is drawn into background only on period 1, so later periods reuse
	''' it. Overflow from one period is printed ahead of the next period's text.
	''' </summary>
	Public Overrides Sub display()
		SyncLock config
			If zone Then
				Dim full_text As String
				If Not config.homeCity.Forecast.badData() Then
					full_text = config.homeCity.Forecast.getForecastText(period) & vbLf & vbLf
				Else
					' Bad forecast data replaces the period text with a notice three lines down.
					full_text = New String(vbLf, 3) & "    Temporarily Unavailable"
				End If
				If period = 1 Then

					eWin.noaaLogo.Location = New Point(434, 48)
					initWin()
					Dim newBack = New Bitmap(background)
					Dim format = New StringFormat
					format.Alignment = StringAlignment.Near
					Dim g As System.Drawing.Graphics
					g = System.Drawing.Graphics.FromImage(newBack)
					drawText(g, "Local Forecast", headerFont, New RectangleF(191, 55, 350, 44), Brushes.Yellow, format, True, False)
					g.Dispose()
					background = newBack

					' Bulletins are added only to the first page, each followed by blank lines.
					If config.homeCity.Forecast.warningsIssued AndAlso Not config.homeCity.Forecast.badData Then
						Dim msg As String = ""
						For i As Integer = 0 To config.homeCity.Forecast.Bulletins.GetUpperBound(0)
							msg += config.homeCity.Forecast.Bulletins(i) & " " & vbCrLf & vbCrLf
						Next
						full_text = msg & full_text
					End If
				End If
				print(full_text)
				period += 1
			Else
				eWin.noaaLogo.Location = New Point(450, 65)
				initWin()
				Dim newBack = New Bitmap(background)
				Dim format = New StringFormat
				format.Alignment = StringAlignment.Near
				Dim stamp_font As New System.Drawing.Font("4000 Compressed", 28, FontStyle.Regular)
				Dim g As System.Drawing.Graphics
				g = System.Drawing.Graphics.FromImage(newBack)
				drawText(g, "Local Update", headerFont, New RectangleF(195, 65, 350, 54), Brushes.Yellow, format, False, False)
				g.Dispose()
				g = System.Drawing.Graphics.FromImage(newBack)
				drawText(g, "NAT'L WEATHER SERVICE", stamp_font, New RectangleF(188, 35, 450, 25), Brushes.Yellow, format, False, False)
				g.Dispose()
				background = newBack
				' The local update text is handed over only once. Later ticks pass "", so print
				' shows only the remaining overflow.
				If Not gotLU Then
					print(config.localUpdate.nowCastText)
					gotLU = True
				Else
					print("")
				End If
			End If
			' The first display starts the timer. It is stopped right after the last page is
			' drawn.
			If Not advance.Enabled Then
				advance.Enabled = True
				advance.Start()
			End If
			If finished() Then
				advance.Stop()
			End If
		End SyncLock
	End Sub

	Private Sub advance_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles advance.Tick
		display()
	End Sub
End Class
