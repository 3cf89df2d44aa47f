''' <summary>
''' Reads a station's monthly weather history page and pulls out one precipitation figure in inches.
''' A successful download schedules the next one for 04:00 the following day. update downloads again
''' only after that time or when forceUpdate is set. badData stays true until a download has
''' succeeded in the current month.
''' </summary>
<Serializable()> _
Public Class PrecipInfo
	Private nextDL, lastDL As Date
	Private _precipValue As Double
	Private station As String

	Public Sub New(ByVal station As String)
		Me.station = station
		updateData()
	End Sub

	Private Sub updateData()
		' Reset first, so a failed download or a missing row leaves 0.
		_precipValue = 0
		Dim dl As WebDownload
		dl = New WebDownload("http://www.wunderground.com/history/airport/" & station.ToUpper & "/" _
			 & Now.Year.ToString & "/" & Now.Month.ToString("00") & "/" & Now.Day.ToString & "/MonthlyHistory.html")
		dl.download(False)
		If dl.succeeded Then
			nextDL = New Date(Now.Year, Now.Month, Now.Day, 4, 0, 0)
			nextDL = nextDL.AddDays(1)
			lastDL = Now
			Dim r As New System.Text.RegularExpressions.Regex("\<tr\>\n {0,3}\<td class=""indent""\>Precipitation\<\/td\>.+?\<\/nobr\>\n\<\/td\>\n {0,3}\<\/tr\>", Text.RegularExpressions.RegexOptions.Singleline)
			Dim precipRow As String = r.Match(dl.Reply).Value
			Dim r2 As New System.Text.RegularExpressions.Regex("\<nobr\>\<b\>(\d{1,2}\.\d{1,2})\<\/b\>&nbsp;in\<\/nobr\>")
			Dim allValues As Text.RegularExpressions.MatchCollection = r2.Matches(precipRow)
			' Item(3) is the fourth inch value in the precipitation row. With fewer than four
			' values the result stays 0.
			If allValues.Count > 3 Then
				Dim m As Text.RegularExpressions.Match = allValues.Item(3)
				If m.Groups(1).Success Then
					_precipValue = Convert.ToDouble(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
				End If
			End If
		End If
	End Sub

	Public ReadOnly Property PrecipValue() As Double
		Get
			Return _precipValue
		End Get
	End Property

	Public ReadOnly Property Month() As String
		Get
			' The month is the second space-separated word of the long date of the last download.
			Return lastDL.ToLongDateString.Split(" ")(1)
		End Get
	End Property

	Public Sub update()
		If forceUpdate OrElse shouldUpdate() Then
			updateData()
		End If
	End Sub

	Public Function badData() As Boolean
		If (lastDL <> Nothing) AndAlso (Now.Month = lastDL.Month) Then
			Return False
		Else
			Return True
		End If
	End Function


	Private Function shouldUpdate() As Boolean
		If (nextDL <> Nothing) AndAlso (Now <= nextDL) Then
			Return False
		Else
			Return True
		End If
	End Function
End Class
