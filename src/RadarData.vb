''' <summary>
''' Downloads radar imagery for a station code, lowercased before use. One constructor fetches a
''' single latest image; the other fetches every frame named in a frame list and reports progress
''' through the worker thread. Failed downloads raise RadarException, except a failed list download,
''' which only posts a status. isCurrent decides whether the held images are recent enough to use.
''' </summary>
Public Class RadarException
    Inherits ApplicationException
    
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

<Serializable()> Public Class RadarData
    Private _imageDate As Date
    Private _images As ObjCollection
    Private _latestImage As Image
    Private _station As String

    ''' <summary>
    ''' Fetches only the latest image and throws RadarException on failure.
    ''' </summary>
    Public Sub New(ByVal radarCode As String)
        radarCode = radarCode.ToLower
        _station = radarCode
        downloadCurrent()
    End Sub

    Public Sub New(ByVal radarCode As String, ByRef workThd As WorkerThread)
        radarCode = radarCode.ToLower
        _station = radarCode
        downloadFrames(workThd)
    End Sub

    Private Sub downloadCurrent()
        Dim dl As New WebDownload("http://www.erh.noaa.gov/radar/images/DS.p19r0/SI." & _station & "/latest.gif")
        dl.download(True)
        If dl.succeeded Then
            _latestImage = dl.Image
            _imageDate = Now
        Else
            Throw New RadarException("Radar download failed: " & dl.FailEx.Message)
        End If
    End Sub

    Private Sub downloadFrames(ByRef workThd As WorkerThread)
        ' The list is text with one frame name per line.
        Dim dl As New WebDownload("http://www.erh.noaa.gov/radar/loopdata/DS.p19r0/" & _station & ".txt")
        workThd.updateStatus("Attempting to fetch the radar list from the NWS server...")
        dl.download(False)
        If dl.succeeded Then
            Dim splitArr() As String = dl.Reply.Split(vbLf)
            ' Capacity equals the number of lines. Blank lines are skipped, so every frame fits.
            _images = New ObjCollection(splitArr.GetUpperBound(0) + 1)  'create image list
            workThd.updateStatus("Successfully obtained the radar list, now attempting to download the frames...")
            For j As Integer = 0 To splitArr.GetUpperBound(0)
                workThd.updateStatus("Downloading frame " & (j + 1).ToString & " of " & splitArr.GetUpperBound(0).ToString & "...")
                If splitArr(j) <> "" Then
                    dl = New WebDownload("http://www.erh.noaa.gov/radar/loopdata/DS.p19r0/" & splitArr(j))
                    dl.download(True)
                    If dl.succeeded Then
                        _images.add(dl.Image)
                    Else
                        ' One failed frame discards all frames before throwing.
                        _images = Nothing
                        Throw New RadarException("Radar download failed: " & dl.FailEx.Message)
                    End If
                End If
            Next
            ' A Nothing frame clears the whole list, leaving _imageDate unset.
            For i As Integer = 0 To _images.last
                If _images.getObj(i) Is Nothing Then
                    _images = Nothing
                    Exit Sub
                End If
            Next
            _imageDate = Now
        Else
            ' Only a status is posted. _images stays Nothing, so isCurrent returns False.
            workThd.updateStatus("Download failed: " & dl.FailEx.Message)
        End If
        
    End Sub

    Public Function imageCollection() As ObjCollection
        Return _images
    End Function

    Public Function latestRadar() As Image
        Return _latestImage
    End Function

    ''' <summary>
    ''' False when nothing was ever downloaded or no image is held. It is also False when the data
    ''' is ten minutes old, unless debug is set. Example: data fetched at 12:00 stops being current
    ''' at 12:10.
    ''' </summary>
    Public Function isCurrent() As Boolean
        If _imageDate = Nothing OrElse ((Me._latestImage Is Nothing AndAlso Me._images Is Nothing) OrElse (_imageDate.AddMinutes(10) <= Now) AndAlso Not debug) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public ReadOnly Property radarStation() As String
        Get
            Return _station
        End Get
    End Property
End Class
