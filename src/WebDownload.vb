Option Strict Off
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' A class designed to handle web downloads 
''' </summary>
''' <remarks> used primarily for the Satellite Images</remarks>
Public Class WebDownload

    Private url As String
    Private response As String
    Private failed As Boolean
    Private failedException As Exception

    Public Sub New(ByVal url As String)
        Me.url = url
        failed = False
    End Sub

    ''' <summary>
    ''' The image downloaded by given the isImage parameter
    ''' in download procedure set to true 
    ''' </summary>
    ''' <remarks></remarks>
    Private _image As Image

    ''' <summary>
    ''' Given a flag as a parameter, acquire a web response and act
    ''' on the response as appropriate.
    ''' </summary>
    ''' <remarks>
    ''' If isImage is set to true then the web response stream is returned as a 
    ''' system image stream. Otherwise, string contents are acquired from the stream and 
    ''' returned as a string, reply
    ''' </remarks>
    Public Sub download(ByVal isImage As Boolean)
        Dim request As HttpWebRequest
        Dim httpresponse As WebResponse
        Try
            request = CType(WebRequest.Create(url), HttpWebRequest)
            ' Timeout is in milliseconds, so 10000 allows ten seconds for GetResponse before it
            ' fails with a WebException.
            request.Timeout = 10000
            ' Only WebException is caught here, so other exceptions raised by Create or the cast
            ' pass straight to the caller.
            httpresponse = request.GetResponse
        Catch wbex As WebException
            'Failed query
            failed = True
            failedException = wbex
            ' Leaving early means no response exists to close, and Reply and Image both stay
            ' Nothing.
            Return
        End Try

        If isImage Then
            Try
                ' An ArgumentException here means the stream was not a readable image, and it is
                ' recorded as a failure like a web error.
                ' The image is read from a copy in memory, which stays open with it after the
                ' response is closed.
                Dim imageStream As New MemoryStream()
                httpresponse.GetResponseStream.CopyTo(imageStream)
                _image = Image.FromStream(imageStream)
            Catch argex As ArgumentException
                'Failed query
                failed = True
                failedException = argex
            End Try
        Else
            Dim httpstream As Stream
            Dim httpstreamreader As StreamReader
            httpstream = httpresponse.GetResponseStream
            httpstreamreader = New StreamReader(httpstream)
            ' The text is decoded with the StreamReader default encoding, not the charset the
            ' server declares.
            Try
                response = httpstreamreader.ReadToEnd()
            Finally
                httpresponse.Close()
            End Try
        End If

        httpresponse.Close()
        request = Nothing
        httpresponse = Nothing
    End Sub

    Public ReadOnly Property Reply() As String
        Get
            Return response
        End Get
    End Property

    ''' <summary>
    ''' acquire the downloaded image if there was one
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Image() As Image
        Get
            Return _image
        End Get
    End Property

    ''' <summary>
    ''' Determine if the web query succeeded
    ''' </summary>
    Public Function succeeded() As Boolean
        ' failed is only set by download, so this reports True before any download has run.
        Return Not failed
    End Function

    Public ReadOnly Property FailEx() As Exception
        Get
            Return failedException
        End Get
    End Property

    ''' <summary>
    ''' Tests if the web query failed with a 404 page not found error.
    ''' </summary>
    ''' <remarks>Relevant for image downloads from weather.com</remarks>
    Public Function notFound() As Boolean
        ' Call this only after succeeded returns False, because failedException is Nothing
        ' otherwise. The pattern matches "404" anywhere, as in "(404) Not Found".
        Return Regex.Match(failedException.Message, "(404)").Success
    End Function

End Class
