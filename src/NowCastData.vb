' Downloads the current nowcast text for one state and forecast zone, then keeps its expiry stamp
' and the body of its ".NOW..." section. All work happens in the constructor. A missing file
' leaves the text Nothing instead of throwing. nowcastIsCurrent and shouldReCheck let callers
' decide whether to keep an instance or build a new one.
Imports System.Text.RegularExpressions

<Serializable()> _
Public Class NowCastData
    Private _data As String = Nothing
    Private _expireTime As DateTime
    Private downloadedAt As DateTime
    Public Sub New(ByVal state As String, ByVal zone As String)
        state = state.ToLower
        ' For example, state "AB" and zone "001" give "ab/abz001.txt".
        Dim currentFile As String = state & "/" & state & "z" & zone & ".txt"

        Dim nowcastDownloader As New WebDownload("http://weather.noaa.gov/pub/data/forecasts/nowcast/" & currentFile)
        nowcastDownloader.download(False)
        If Not nowcastDownloader.succeeded Then
            If nowcastDownloader.notFound Then
                _data = Nothing
                Return
            Else
                Throw nowcastDownloader.FailEx
            End If
        End If
        Dim nowcastReply As String = nowcastDownloader.Reply
        downloadedAt = Now
        ' The expiry follows "Expires:" as yyyyMMddHHmm and is stored as UTC. nowcastIsCurrent
        ' converts it with localTimeFromUTC.
        Dim m As Match = Regex.Match(nowcastReply, "^Expires:(\d{4})(\d{2})(\d{2})(\d{2})(\d{2});", RegexOptions.Multiline)
        _expireTime = New DateTime(CType(m.Groups(1).ToString, Integer), _
                                   CType(m.Groups(2).ToString, Integer), CType(m.Groups(3).ToString, Integer), _
                                   CType(m.Groups(4).ToString, Integer), CType(m.Groups(5).ToString, Integer), 0)
        ' Singleline lets the lazy capture span lines. The capture skips any leading non-uppercase
        ' text after ".NOW...", then stops before a "&&" line start or a "$$" terminator line.
        Dim nowcastRecord As New Regex("^\.NOW\.{3}(?:[^A-Z]+?)?(.+?)(?:(?=^^&&)|(?=\n+? ?\$\$))", RegexOptions.Multiline Or RegexOptions.Singleline)
        _data = nowcastRecord.Match(nowcastReply).Groups(1).ToString
        ' Line feeds become spaces and the result is trimmed before carriage returns are removed.
        _data = _data.Replace(vbLf, " ")
        _data = _data.Trim
        _data = _data.Replace(vbCr, "")
    End Sub
    Public Function nowcastIsCurrent() As Boolean
        ' Is false when there is no text. It is also false once the local expiry time has passed,
        ' unless debug is set.
        Return Not (_data Is Nothing OrElse (Now >= localTimeFromUTC(_expireTime) AndAlso Not debug))
    End Function
    Public Function shouldReCheck() As Boolean
        Return Now > downloadedAt.AddMinutes(5)
    End Function

    Public ReadOnly Property nowCastText() As String
        Get
            Return _data
        End Get
    End Property


End Class
