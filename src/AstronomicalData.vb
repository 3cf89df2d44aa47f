' Downloads yearly rise and set (or twilight) tables for one place from a web page and keeps a
' begin and end time for each day. The full constructor fetches six years starting at the current
' year and parses each table row with a regular expression into data(yearOffset, month - 1, day -
' 1). It records the table's time zone from the first page. rises and sets read a day back and
' shift it into the current time zone; nightTime and dataIsCurrent build on them, update refetches
' the same place, and Clone copies the whole array.
Imports System.Text.RegularExpressions

''' <summary>
''' Raised for failed downloads, unknown locations, a missing time zone line, out-of-date data and
''' years before the first one held.
''' </summary>
Public Class AstException : Inherits System.ApplicationException
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

<Serializable()> Public Class AstronomicalData : Implements ICloneable

    ''' <summary>
    ''' A day the table leaves blank keeps the default DateTime in both fields.
    ''' </summary>
    <Serializable()> Private Structure DayInfo
        Public _begin As DateTime
        Public _end As DateTime
    End Structure

    ''' <summary>
    ''' CType turns the value into its number as text, so Sun sends type 0 and Twilight sends type
    ''' 2.
    ''' </summary>
    Public Enum AstronomicalType
        Sun = 0
        Twilight = 2
    End Enum

    ''' <summary>
    ''' Values are hour offsets from UTC in standard time.
    ''' </summary>
    Public Enum PlaceTimeZone
        Atlantic = -4
        Eastern = -5
        Central = -6
        Mountain = -7
        Pacific = -8
        Hawaii = -10
    End Enum

    Private startYear As Integer
    Private data(,,) As DayInfo
    Private place As String
    Private state As String
    ''' <summary>
    ''' True only after the parameterless constructor, which makes dataIsCurrent return False.
    ''' </summary>
    Private empty As Boolean
    Private whichType As AstronomicalType
    ''' <summary>
    ''' Zero means not yet read: no member has value 0, and the constructor fills it from the first
    ''' downloaded page.
    ''' </summary>
    Private _timeZone As PlaceTimeZone

    Public Sub New()
        ReDim data(0, 0, 0)
        empty = True
    End Sub

    Public Sub New(ByVal place As String, ByVal state As String, ByVal which As AstronomicalType, ByRef workThread As WorkerThread)
        whichType = which
        ' State is upper-cased before it is stored and sent, so rightAstData matches only cities
        ' whose State is upper case.
        state = state.ToUpper()
        Me.state = state
        Me.place = place
        startYear = Now.Year
        Dim yearOffset As Integer
        ' Six years by twelve months by 31 days; slots past a month's last day stay default.
        ReDim data(5, 11, 30)

        'here, we call the web page
        Dim text As String
        Dim dl As WebDownload

        ' Matches one day row: a two-digit day, then twelve month columns, each a "hhmm hhmm" pair
        ' or nine spaces. The blank-allowed columns are February, April, June, September and
        ' November, whose unmatched groups are skipped below.
        Dim interval As Regex = New Regex("^\d{2}  (\d{4} \d{4})  (?:(\d{4} \d{4})|(?: {9}))  (\d{4} \d{4})  (?:(\d{4} \d{4})|(?: {9}))  (\d{4} \d{4})  (?:(\d{4} \d{4})|(?: {9}))  (\d{4} \d{4})  (\d{4} \d{4})  (?:(\d{4} \d{4})|(?: {9}))  (\d{4} \d{4})  (?:(\d{4} \d{4})|(?: {9}))  (\d{4} \d{4})$", RegexOptions.Multiline)
        Dim zoneRegex As Regex = New Regex("^ +?(Atlantic|Eastern|Central|Mountain|Pacific|Hawaii-Aleutian) Standard Time +?$", RegexOptions.Multiline)
        Dim findTime As Regex = New Regex("(\d{2})(\d{2})")

        Dim matches As MatchCollection
        Dim ctr As Integer
        Dim ctr2 As Integer
        Dim begin As DateTime
        Dim endTime As DateTime

        For yearOffset = 0 To 5
            System.Threading.Thread.Sleep(2000)
            dl = New WebDownload("http://aa.usno.navy.mil/cgi-bin/aa_rstablew.pl" & "?FFX=1&xxy=" & CStr(startYear + yearOffset) & _
                                   "&type=" & CType(which, String) & "&st=" & state & "&place=" & place & "&ZZZ=END")
            dl.download(False)

            If dl.succeeded() <> True Then
                Throw New AstException(dl.FailEx.Message)
            End If

            text = dl.Reply

            If Regex.Match(text, "^Unable to find location", RegexOptions.Multiline).Success Then
                Throw New AstException("Invalid location specified.")
            End If

            ' The zone is read from the first page only; later pages are not checked against it.
            If _timeZone = 0 Then
                If zoneRegex.Match(text).Success Then
                    _timeZone = getTimeZone(zoneRegex.Match(text).Groups(1).ToString())
                Else
                    Throw New AstException("Invalid time zone in astronomical data:" & vbNewLine & vbNewLine & text)
                End If
            End If

            matches = interval.Matches(text)

            ' The nth matching row is taken as day n, so rows must match in day order; ctr2 picks
            ' the month column.
            For ctr = 0 To matches.Count() - 1
                For ctr2 = 0 To 11 'the number of months
                    If matches(ctr).Groups(ctr2 + 1).Success Then

                        '31 days are hard coded into ReDim data(), if future
                        'coders need to change it they should look there
                        Dim temp As New DayInfo()
                        Dim h As Integer
                        Dim m As Integer
                        ' The begin token comes before the space and the end token after it. For
                        ' example, "0712 1703" gives begin 07:12 and end 17:03; the group text is
                        ' converted to Integer on assignment.
                        h = findTime.Match(matches(ctr).Groups(ctr2 + 1).ToString.Split((" "))(0)).Groups(1).ToString
                        m = findTime.Match(matches(ctr).Groups(ctr2 + 1).ToString.Split((" "))(0)).Groups(2).ToString
                        begin = New DateTime(startYear + yearOffset, ctr2 + 1, ctr + 1, h, m, 0)
                        temp._begin = begin

                        h = findTime.Match(matches(ctr).Groups(ctr2 + 1).ToString.Split((" "))(1)).Groups(1).ToString
                        m = findTime.Match(matches(ctr).Groups(ctr2 + 1).ToString.Split((" "))(1)).Groups(2).ToString
                        endTime = New DateTime(startYear + yearOffset, ctr2 + 1, ctr + 1, h, m, 0)

                        temp._end = endTime
                        data(yearOffset, ctr2, ctr) = temp
                    End If
                Next
            Next
            ' One progress step per year, six in all.
            workThread.stepBar(1)
        Next
        empty = False
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Copies each DayInfo into a new array; DayInfo is a structure, so the entries are copied by
    ''' value.
    ''' </summary>
    Private Function MemberwiseClone() As Object
        Dim other As New AstronomicalData()
        other.startYear = startYear
        ReDim other.data(data.GetUpperBound(0), data.GetUpperBound(1), data.GetUpperBound(2))
        Dim ctr As Integer
        Dim ctr2 As Integer
        Dim ctr3 As Integer
        For ctr = 0 To data.GetUpperBound(0)
            For ctr2 = 0 To data.GetUpperBound(1)
                For ctr3 = 0 To data.GetUpperBound(2)
                    other.data(ctr, ctr2, ctr3) = data(ctr, ctr2, ctr3)
                Next
            Next
        Next
        other.place = Me.place
        other.state = Me.state
        other.whichType = Me.whichType
        other.empty = Me.empty
        other._timeZone = Me._timeZone
        Return other
    End Function

    Public Sub update(ByRef workThread As WorkerThread)
        ' Fetches everything again for the same place, state and type, and takes only data and
        ' startYear. If that fetch throws, this object is left unchanged.
        Dim other As New AstronomicalData(Me.place, Me.state, Me.whichType, workThread)
        Me.data = other.data
        Me.startYear = other.startYear
        other = Nothing
    End Sub

    Public Function dataIsCurrent(ByVal time As DateTime) As Boolean
        ' Checks tomorrow. With startYear Y the array covers Y to Y+5, so on the last day of Y+5
        ' tomorrow falls in Y+6 and the result is False.
        time = time.AddDays(1)
        If Me.empty OrElse time.Year - startYear > data.GetUpperBound(0) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function nightTime() As Boolean
        If Not dataIsCurrent(Now) Then
            Throw New AstException("Data is out of date")
        End If

        ' dataIsCurrent checks only the upper end, so years before startYear are rejected here.
        If Now.Year - startYear < 0 Then
            Throw New AstException("Invalid date")
        End If

        ' Both are moved into the current time zone.
        Dim begin As DateTime = rises(Now)
        Dim endTime As DateTime = sets(Now)

        ' Both ends are inclusive: exactly the begin or the end time counts as day.
        If Now >= begin AndAlso Now <= endTime Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The begin time held for day's date, moved by the difference between the current time
    ''' zone and the zone of the data.
    ''' </summary>
    Public Function rises(ByVal day As DateTime) As DateTime
        ' For example, Pacific data (-8) read while getTimeZone() gives -5 moves forward 3 hours.
        ' A blank day yields the default DateTime, shifted the same way.
        Return data(day.Year - startYear, day.Month - 1, day.Day - 1)._begin.AddHours(getTimeZone() - _timeZone)
    End Function

    ''' <summary>
    ''' The end time held for day's date, moved like rises.
    ''' </summary>
    Public Function sets(ByVal day As DateTime) As DateTime
        Return data(day.Year - startYear, day.Month - 1, day.Day - 1)._end.AddHours(getTimeZone() - _timeZone)
    End Function

    Public Function rightAstData(ByVal city As CityClass) As Boolean
        ' Name and state are compared as written, with no case folding.
        If city.Name <> Me.place OrElse city.State <> Me.state Then
            Return False
        End If
        Return True
    End Function

    Public ReadOnly Property TimeZone() As PlaceTimeZone
        Get
            Return _timeZone
        End Get
    End Property

End Class
