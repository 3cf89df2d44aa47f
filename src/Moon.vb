' Builds lists of upcoming new, first-quarter, full and last-quarter moon times from tables
' downloaded for the current year and the next five, and reports the next future time of each. The
' MoonData constructor does all the downloading and parsing, and then sorts each array. getPhases
' and upToDate both rely on getNextPhaseTime scanning those sorted arrays. MoonPhase pairs a phase
' name with its time and orders by time, so getPhases can sort its result soonest first.
Imports System.Text.RegularExpressions

<Serializable()> _
Public Class MoonData
    ''' <summary>
    ''' Each array has 75 slots. Unfilled slots keep DateTime's default value, which sorts to the
    ''' front and is passed over by getNextPhaseTime because it lies before Now.
    ''' </summary>
    Private _new(74), _first(74), _full(74), _last(74) As DateTime
    Public Sub New()
        Dim html As String
        Dim newCount, firstCount, fullCount, lastCount As Integer
        Dim year As Integer = Now.Year
        newCount = 0 : firstCount = 0 : fullCount = 0 : lastCount = 0
        ' A matching line holds four columns, each preceded by four spaces. A column is either 12
        ' blanks or a three-letter month plus nine more characters. Groups 1 to 4 capture the new,
        ' first, full and last columns in that order, and an all-blank column leaves its group
        ' unsuccessful.
        Dim r As New Regex("^ {4}(?:(?: {12})|([a-z]{3}.{9})) {4}(?:(?: {12})|([a-z]{3}.{9})) {4}(?:(?: {12})|([a-z]{3}.{9})) {4}(?:(?: {12})|([a-z]{3}.{9}))$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
        ' Splits one 12-character cell into month letters, day, hour and two-digit minute,
        ' separated by one or two spaces.
        Dim finerReg As New Regex("^([a-z]{3}) {1,2}(\d{1,2}) {1,2}(\d{1,2}) (\d{2})$", RegexOptions.IgnoreCase)
        ' Covers six years, from the current year to the current year plus 5.
        For yearCount As Integer = 0 To 5
            Dim moondataDownloader As New WebDownload("http://aa.usno.navy.mil/cgi-bin/aa_moonphases.pl?year=" & (year + yearCount) & "&ZZZ=END")
            moondataDownloader.download(False)
            ' A failed download rethrows the downloader's exception, so no MoonData object is
            ' produced.
            If Not moondataDownloader.succeeded Then Throw moondataDownloader.FailEx
            html = moondataDownloader.Reply

            Dim dates As MatchCollection = r.Matches(html)

            'Moon downloaded incomprehensibly

            If dates.Count < 10 Then
                Return
            End If
            For count As Integer = 0 To dates.Count - 1
                Dim m As Match
                Dim month, dayOfMonth, hour, minute As String
                If dates(count).Groups(1).Success Then
                    m = finerReg.Match(dates(count).Groups(1).ToString)
                    month = m.Groups(1).ToString
                    dayOfMonth = m.Groups(2).ToString
                    hour = m.Groups(3).ToString
                    minute = m.Groups(4).ToString
                    ' Rebuilds the text as "month day, year hour:minute:00" using the loop's year.
                    ' The parsed value has no kind, so ToLocalTime treats it as UTC and shifts it
                    ' to local time.
                    _new(newCount) = DateTime.Parse(month & " " & dayOfMonth & ", " & (year + yearCount) & " " & hour & ":" & minute & ":00").ToLocalTime
                    newCount += 1
                End If
                If dates(count).Groups(2).Success Then
                    m = finerReg.Match(dates(count).Groups(2).ToString)
                    month = m.Groups(1).ToString
                    dayOfMonth = m.Groups(2).ToString
                    hour = m.Groups(3).ToString
                    minute = m.Groups(4).ToString
                    _first(firstCount) = DateTime.Parse(month & " " & dayOfMonth & ", " & (year + yearCount) & " " & hour & ":" & minute & ":00").ToLocalTime
                    firstCount += 1
                End If
                If dates(count).Groups(3).Success Then
                    m = finerReg.Match(dates(count).Groups(3).ToString)
                    month = m.Groups(1).ToString
                    dayOfMonth = m.Groups(2).ToString
                    hour = m.Groups(3).ToString
                    minute = m.Groups(4).ToString
                    _full(fullCount) = DateTime.Parse(month & " " & dayOfMonth & ", " & (year + yearCount) & " " & hour & ":" & minute & ":00").ToLocalTime
                    fullCount += 1
                End If
                If dates(count).Groups(4).Success Then
                    m = finerReg.Match(dates(count).Groups(4).ToString)
                    month = m.Groups(1).ToString
                    dayOfMonth = m.Groups(2).ToString
                    hour = m.Groups(3).ToString
                    minute = m.Groups(4).ToString
                    _last(lastCount) = DateTime.Parse(month & " " & dayOfMonth & ", " & (year + yearCount) & " " & hour & ":" & minute & ":00").ToLocalTime
                    lastCount += 1
                End If
            Next
        Next
        ' Sorting into ascending order is what lets getNextPhaseTime return the first entry at or
        ' after Now as the next occurrence.
        Array.Sort(_new)
        Array.Sort(_first)
        Array.Sort(_full)
        Array.Sort(_last)
    End Sub
    ''' <summary>
    ''' If a phase has no future time, its MoonPhase holds DateTime's default value, so it sorts
    ''' ahead of the real ones.
    ''' </summary>
    Public Function getPhases() As MoonPhase()
        Dim ret(3) As MoonPhase
        ret(0) = New MoonPhase("New", getNextPhaseTime(_new))
        ret(1) = New MoonPhase("First", getNextPhaseTime(_first))
        ret(2) = New MoonPhase("Full", getNextPhaseTime(_full))
        ret(3) = New MoonPhase("Last", getNextPhaseTime(_last))
        Array.Sort(ret)
        Return ret
    End Function
    ''' <summary>
    ''' Becomes false as soon as any one phase array has no entry left at or after Now.
    ''' </summary>
    Public Function upToDate() As Boolean
        Return getNextPhaseTime(_new) <> Nothing AndAlso _
               getNextPhaseTime(_first) <> Nothing AndAlso _
               getNextPhaseTime(_full) <> Nothing AndAlso _
               getNextPhaseTime(_last) <> Nothing
    End Function
    ''' <summary>
    ''' Linear scan of a sorted array. Returns Nothing, which is DateTime's default value, when
    ''' every entry is already past. The array is not modified.
    ''' </summary>
    Private Function getNextPhaseTime(ByRef pa() As DateTime) As DateTime
        For count As Integer = 0 To pa.GetUpperBound(0)
            If pa(count) >= Now Then Return pa(count)
        Next
        Return Nothing
    End Function
End Class
''' <summary>
''' Immutable name and time pair. Its ordering uses only the time.
''' </summary>
<Serializable()> _
Public Class MoonPhase
    Implements ICloneable, IComparable
    Private _phase As String
    Private _time As DateTime
    Public Sub New()


    End Sub
    Public Sub New(ByVal phase As String, ByVal time As DateTime)
        _phase = phase
        _time = time
    End Sub
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
    ''' <summary>
    ''' Hides Object.MemberwiseClone with a constructor-based copy, which Clone returns.
    ''' </summary>
    Private Shadows Function MemberwiseClone() As Object
        Return New MoonPhase(_phase, _time)
    End Function
    ''' <summary>
    ''' Throws if obj is not a MoonPhase. Two phases with equal times compare as 0 regardless of
    ''' their names.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If _time < CType(obj, MoonPhase)._time Then Return -1
        If _time > CType(obj, MoonPhase)._time Then Return 1
        If _time = CType(obj, MoonPhase)._time Then Return 0
    End Function
    Public Overrides Function ToString() As String
        ' Shows only the date; the time of day is dropped.
        Return _phase & ": " & _time.ToShortDateString
    End Function
    Public ReadOnly Property phase() As String
        Get
            Return _phase
        End Get
    End Property
    Public ReadOnly Property time() As DateTime
        Get
            Return _time
        End Get
    End Property
End Class
