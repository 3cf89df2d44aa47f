' Part of the weather services stand-in (see ProxyServer.vb): each server's answer, in the format
' the program's parsers read, computed from the request, the data folder and the clock.
Imports System.Globalization

Public Class WeatherServices
    Private dataDir As String
    Private inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub New(ByVal dataDir As String)
        Me.dataDir = dataDir
    End Sub

    ''' <summary>
    ''' The answer to a URL, or Nothing (a 404) for an unknown zone, radar site, station or file.
    ''' type is set to the answer's content type.
    ''' </summary>
    Public Function Answer(ByVal u As Uri, ByRef type As String) As Byte()
        Dim q As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair As String In u.Query.TrimStart("?"c).Split("&"c)
            q(pair.Split("="c)(0)) = Uri.UnescapeDataString(pair.Substring(pair.IndexOf("=") + 1).Replace("+", " "))
        Next
        Dim p As String = u.AbsolutePath
        Dim text As String = Nothing
        Dim m As Match
        If p.EndsWith(".txt") Then type = "text/plain"
        If p.EndsWith("/metars/index.php") Then
            text = metars(q("station_ids"), CInt(q("hoursStr")))
        ElseIf p.EndsWith("/aa_rstablew.pl") Then
            text = riseSet(CInt(q("xxy")), CInt(q("type")), q("place") & ", " & q("st"))
        ElseIf p.EndsWith("/aa_moonphases.pl") Then
            text = moonPhases(CInt(q("year")))
        ElseIf Regex.IsMatch(p, "/(zone|nowcast)/\w\w/\w\wz\d{3}\.txt$") Then
            m = Regex.Match(p, "/(\w\w)z(\d{3})\.txt$")
            text = zoneProduct(m.Groups(1).Value.ToUpper & "Z" & m.Groups(2).Value, p.Contains("/nowcast/"))
        ElseIf Regex.IsMatch(p, "/(SI\.\w+/latest\.gif|loopdata/DS\.p19r0/\w+\.(txt|gif))$") Then
            m = Regex.Match(p, "[./]([A-Za-z0-9]+)(?:/latest\.gif|\.txt|_(\d{12})\.gif)$")
            Dim site() As String = find("radar.txt", m.Groups(1).Value)
            If site Is Nothing Then Return Nothing
            ' Frames are every ten minutes; latest.gif and the loop end at the newest.
            Dim t As Date = Date.UtcNow
            t = New Date(t.Year, t.Month, t.Day, t.Hour, t.Minute - t.Minute Mod 10, 0)
            If p.EndsWith(".txt") Then
                text = ""
                For k As Integer = 5 To 0 Step -1
                    text &= site(0).ToLower & "_" & t.AddMinutes(-10 * k).ToString("yyyyMMddHHmm", inv) & ".gif" & vbLf
                Next
            Else
                If m.Groups(2).Success Then t = Date.ParseExact(m.Groups(2).Value, "yyyyMMddHHmm", inv)
                type = "image/gif"
                Return radarImage(site, t)
            End If
        ElseIf Regex.IsMatch(p, "/history/airport/\w+/\d+/\d+/\d+/MonthlyHistory\.html$") Then
            Dim f() As String = p.Split("/"c)
            Dim st() As String = find("stations.txt", f(3))
            If st IsNot Nothing Then text = history(st, New Date(CInt(f(4)), CInt(f(5)), CInt(f(6))))
        ElseIf p.EndsWith("Version.txt") Then
            Dim v() As String = find("versions.txt", p.Substring(1))
            If v IsNot Nothing Then text = v(1)
        End If
        If text Is Nothing Then Return Nothing
        Return Encoding.ASCII.GetBytes(text)
    End Function

    ''' <summary>
    ''' The first line of a data file whose first field is key (in any case), split at "|" and
    ''' trimmed. Lines starting with # are comments. Nothing when no line has the key.
    ''' </summary>
    Private Function find(ByVal file As String, ByVal key As String) As String()
        For Each line As String In IO.File.ReadAllLines(Path.Combine(dataDir, file))
            Dim fields() As String = Array.ConvertAll(line.Split("|"c), Function(f) f.Trim())
            If Not line.StartsWith("#") AndAlso String.Equals(fields(0), key, StringComparison.OrdinalIgnoreCase) Then Return fields
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The METAR form page: the station's report from stations.txt once an hour for the hours
    ''' asked, newest first and stamped now; each older report's altimeter steps back by the change
    ''' since the previous hour that the data gives. An unknown station gets the form's refusal.
    ''' </summary>
    Private Function metars(ByVal id As String, ByVal hours As Integer) As String
        Dim now As Date = Date.UtcNow
        Dim page As New StringBuilder("<HTML><HEAD><TITLE>METARs form</TITLE></HEAD><BODY>" & vbLf)
        Dim st() As String = find("stations.txt", id)
        If st Is Nothing Then
            page.Append("<P>Sorry, you did not enter any valid ICAO airport abbreviations.</P>" & vbLf)
        Else
            Dim a As Integer = CInt(Regex.Match(st(1), "\bA(\d{4})\b").Groups(1).Value)
            Dim change As Integer = a - CInt(st(2).TrimStart("A"c))
            For k As Integer = 0 To hours - 1
                Dim report As String = Regex.Replace(st(1), "\bA\d{4}\b", "A" & (a - k * change).ToString("0000"))
                page.AppendFormat(inv, "<FONT FACE=""Monospace,Courier"">{0} {1:ddHHmm}Z {2}</FONT><BR>" & vbLf, st(0), now.AddHours(-k), report)
            Next
        End If
        page.AppendFormat(inv, "<HR>Output produced by METARs form ({0:HHmm}&#160;UTC&nbsp;{0:d MMMM yyyy})<BR></BODY></HTML>" & vbLf, now)
        Return page.ToString()
    End Function

    ''' <summary>
    ''' The Naval Observatory's table for a year at a place in places.txt: sunrise and sunset
    ''' (type 0) or the begin and end of civil twilight (type 2) for every day, in the place's
    ''' standard time. An unknown place gets "Unable to find location".
    ''' </summary>
    Private Function riseSet(ByVal year As Integer, ByVal type As Integer, ByVal place As String) As String
        Dim pl() As String = find("places.txt", place)
        If pl Is Nothing Then Return "Unable to find location " & place & vbLf
        Dim zone As Integer = CInt(pl(3))
        Dim table As New StringBuilder(pl(0).ToUpper & "   latitude " & pl(1) & ", longitude " & pl(2) & vbLf)
        table.Append(If(type = 2, "Begin and End of Civil Twilight", "Rise and Set for the Sun") & " for " & year & vbLf)
        table.Append("        " & New String() {"Atlantic", "Eastern", "Central", "Mountain", "Pacific", "", "Hawaii-Aleutian"}(-zone - 4) & " Standard Time        " & vbLf & vbLf)
        table.Append("Day  Jan.       Feb.       Mar.       Apr.       May        June       July       Aug.       Sept.      Oct.       Nov.       Dec." & vbLf)
        For d As Integer = 1 To 31
            table.Append(d.ToString("00"))
            For mo As Integer = 1 To 12
                table.Append("  ")
                If d > Date.DaysInMonth(year, mo) Then
                    table.Append(Space(9))
                Else
                    Dim t() As Integer = sunTimes(New Date(year, mo, d), Double.Parse(pl(1), inv), Double.Parse(pl(2), inv), zone, If(type = 2, -6, -0.833))
                    table.AppendFormat("{0:00}{1:00} {2:00}{3:00}", t(0) \ 60, t(0) Mod 60, t(1) \ 60, t(1) Mod 60)
                End If
            Next
            table.Append(vbLf)
        Next
        Return table.ToString()
    End Function

    ''' <summary>
    ''' The sunrise equation: the minutes after local standard midnight at which the sun's centre
    ''' crosses altitude alt (degrees), rising and setting, on the date at lat, lon (east
    ''' positive) in a zone of the given hours from UTC.
    ''' </summary>
    Private Function sunTimes(ByVal day As Date, ByVal lat As Double, ByVal lon As Double, ByVal zone As Integer, ByVal alt As Double) As Integer()
        Dim rad As Double = Math.PI / 180
        Dim n As Double = (day - New Date(2000, 1, 1)).TotalDays
        Dim j As Double = n - lon / 360
        Dim m As Double = (357.5291 + 0.98560028 * j) Mod 360
        Dim l As Double = (m + 1.9148 * Math.Sin(m * rad) + 0.02 * Math.Sin(2 * m * rad) + 0.0003 * Math.Sin(3 * m * rad) + 282.9372) Mod 360
        Dim dec As Double = Math.Asin(Math.Sin(l * rad) * Math.Sin(23.4397 * rad))
        Dim w As Double = Math.Acos((Math.Sin(alt * rad) - Math.Sin(lat * rad) * Math.Sin(dec)) / (Math.Cos(lat * rad) * Math.Cos(dec))) / rad
        ' Solar noon in minutes after local standard midnight; w degrees of hour angle take w * 4
        ' minutes.
        Dim noon As Double = 720 + (j - n + 0.0053 * Math.Sin(m * rad) - 0.0069 * Math.Sin(2 * l * rad)) * 1440 + zone * 60
        Return New Integer() {CInt(noon - w * 4), CInt(noon + w * 4)}
    End Function

    ''' <summary>
    ''' The Naval Observatory's moon phases for a year in Universal Time, from the mean lunation
    ''' after the new moon of 6 January 2000 18:14: a row per lunation, in the columns new, first
    ''' quarter, full and last quarter, each cell "Mon dd hh mm".
    ''' </summary>
    Private Function moonPhases(ByVal year As Integer) As String
        Const lunation As Double = 29.530588861
        Dim epoch As New Date(2000, 1, 6, 18, 14, 0)
        Dim table As New StringBuilder("Phases of the Moon " & year & ", Universal Time" & vbLf & "New Moon        First Quarter   Full Moon       Last Quarter" & vbLf)
        Dim cells(3) As String
        Dim q As Integer = 4 * CInt(Math.Floor((New Date(year, 1, 1) - epoch).TotalDays / lunation))
        Do
            Dim t As Date = epoch.AddDays(q * lunation / 4)
            Dim col As Integer = ((q Mod 4) + 4) Mod 4
            ' A row ends at the end of the year and before each new moon.
            If (t.Year > year OrElse col = 0) AndAlso Array.Exists(cells, Function(c) c IsNot Nothing) Then
                For Each c As String In cells
                    table.Append("    " & If(c, Space(12)))
                Next
                table.Append(vbLf)
                cells = New String(3) {}
            End If
            If t.Year > year Then Return table.ToString()
            If t.Year = year Then cells(col) = String.Format(inv, "{0:MMM} {1,2} {2,2} {0:mm}", t, t.Day, t.Hour)
            q += 1
        Loop
    End Function

    ''' <summary>
    ''' A zone forecast, or with nowcast a short term forecast, for a zone in zones.txt. Forecasts
    ''' are issued at 4 AM and 4 PM zone time and expire 14 hours later; their periods are named
    ''' from the issue (TODAY or TONIGHT, then the days that follow). A nowcast is issued now and
    ''' expires in two hours; a zone without nowcast text has none.
    ''' </summary>
    Private Function zoneProduct(ByVal id As String, ByVal nowcast As Boolean) As String
        Dim z() As String = find("zones.txt", id)
        If z Is Nothing OrElse (nowcast AndAlso (z.Length < 6 OrElse z(5) = "")) Then Return Nothing
        Dim offset As Integer = CInt(z(1).Split(" "c)(0))
        Dim local As Date = Date.UtcNow.AddHours(offset)
        If z(1).EndsWith("DST") AndAlso daylight(local) Then local = local.AddHours(1)
        Dim issue As Date = local.Date.AddHours(If(local.Hour >= 16, 16, If(local.Hour >= 4, 4, -8)))
        If nowcast Then issue = New Date(local.Year, local.Month, local.Day, local.Hour, local.Minute, 0)
        Dim summer As Boolean = z(1).EndsWith("DST") AndAlso daylight(issue)
        Dim expires As Date = issue.AddHours(If(nowcast, 2, 14) - offset - If(summer, 1, 0))
        Dim stamp As String = issue.ToString("hmm tt ", inv) & If(offset = -10, "H", "AECMP".Substring(-offset - 4, 1)) & If(summer, "DT ", "ST ") & issue.ToString("ddd MMM d yyyy", inv).ToUpper
        Dim text As New StringBuilder(If(nowcast, "SHORT TERM FORECAST", "ZONE FORECAST PRODUCT") & vbLf & "NATIONAL WEATHER SERVICE" & vbLf & stamp & vbLf & vbLf)
        text.AppendFormat(inv, "{0}-{1:ddHHmm}-" & vbLf & "Expires:{1:yyyyMMddHHmm};;" & vbLf & "{2}" & vbLf & vbLf, id, expires, stamp)
        If nowcast Then
            text.Append(".NOW..." & vbLf & z(5) & vbLf)
        Else
            If z.Length > 4 AndAlso z(4) <> "" Then text.Append("..." & z(4) & "..." & vbLf & vbLf)
            Dim day As Date = issue.Date
            Dim night As Boolean = issue.Hour = 16
            For i As Integer = 1 To 13
                text.Append("." & If(day = issue.Date, If(night, "TONIGHT", "TODAY"), day.ToString("dddd", inv).ToUpper & If(night, " NIGHT", "")) & "...")
                text.Append(periodText(z, day, night) & vbLf)
                If night Then day = day.AddDays(1)
                night = Not night
            Next
        End If
        Return text.Append(vbLf & "$$" & vbLf).ToString()
    End Function

    ''' <summary>
    ''' US daylight saving time for a local standard time: from 2 AM on the second Sunday of March
    ''' to 1 AM standard (2 AM daylight) on the first Sunday of November.
    ''' </summary>
    Private Function daylight(ByVal std As Date) As Boolean
        Dim start As New Date(std.Year, 3, 8, 2, 0, 0)
        Dim finish As New Date(std.Year, 11, 1, 1, 0, 0)
        Return std >= start.AddDays((7 - start.DayOfWeek) Mod 7) AndAlso std < finish.AddDays((7 - finish.DayOfWeek) Mod 7)
    End Function

    ''' <summary>
    ''' One period: the date's weather from the zone's list (a day each in turn; SUNNY reads CLEAR
    ''' at night) and its high or low, between the zone's January and July values along the year.
    ''' </summary>
    Private Function periodText(ByVal z() As String, ByVal day As Date, ByVal night As Boolean) As String
        Dim list() As String = z(3).Split(";"c)
        Dim wx As String = list((day - New Date(2000, 1, 1)).Days Mod list.Length).Trim()
        Dim temps() As String = z(2).Split(" "c, "/"c)
        Dim i As Integer = If(night, 1, 0)
        Dim t As Integer = CInt(CInt(temps(i)) + (CInt(temps(i + 2)) - CInt(temps(i))) * (1 - Math.Cos(2 * Math.PI * (day.DayOfYear - 20) / 365.25)) / 2)
        Dim phrase As String = If(t < 0, "AROUND " & -t & " BELOW ZERO", "AROUND " & t)
        If t >= 10 Then phrase = "IN THE " & New String() {"LOWER", "MID", "UPPER"}(Math.Min((t Mod 10) \ 3, 2)) & " " & (t \ 10) * 10 & "S"
        If night Then wx = wx.Replace("SUNNY", "CLEAR")
        Return wx & ". " & If(night, "LOWS ", "HIGHS ") & phrase & "."
    End Function

    ''' <summary>
    ''' A radar picture for a site in radar.txt: range rings around the site, its name and the time.
    ''' </summary>
    Private Function radarImage(ByVal site() As String, ByVal time As Date) As Byte()
        Using bmp As New Bitmap(600, 550), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream()
            g.Clear(Color.Black)
            For r As Integer = 60 To 240 Step 60
                g.DrawEllipse(Pens.Green, 300 - r, 275 - r, 2 * r, 2 * r)
            Next
            g.DrawString(site(0) & "  " & site(1) & vbLf & time.ToString("yyyy-MM-dd HH:mm", inv) & " UTC", New Font(FontFamily.GenericSansSerif, 12), Brushes.White, 8, 8)
            bmp.Save(ms, Imaging.ImageFormat.Gif)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Weather Underground's monthly history for a station up to a date: the Precipitation row
    ''' spreads the month's normal from stations.txt evenly over its days, and gives the daily
    ''' max, average and min, then the month-to-date sum.
    ''' </summary>
    Private Function history(ByVal st() As String, ByVal day As Date) As String
        Dim sum As Double = 0
        If st.Length > 3 Then sum = Double.Parse(st(3).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)(day.Month - 1), inv) * day.Day / Date.DaysInMonth(day.Year, day.Month)
        Dim cell As String = "<td><nobr><b>{0:0.00}</b>&nbsp;in</nobr>"
        Return String.Format(inv, "<html><body><table>" & vbLf & "<tr><th></th><th>Max</th><th>Avg</th><th>Min</th><th>Sum</th></tr>" & vbLf & _
            "<tr>" & vbLf & "<td class=""indent"">Precipitation</td>" & vbLf & cell & "</td>" & vbLf & cell & "</td>" & vbLf & cell & "</td>" & vbLf & _
            cell.Replace("{0", "{1") & vbLf & "</td>" & vbLf & "</tr>" & vbLf & "</table></body></html>" & vbLf, sum / day.Day, sum)
    End Function
End Class
