Imports System.Text

Namespace Org.Mentalis.Multimedia

''' <summary>
''' A media file driven through the Windows Media Control Interface, one MCI command string at a
''' time. Every command names the file by its alias, and an MCI error becomes an exception with
''' MCI's own error text.
''' </summary>
Public MustInherit Class MediaFile
    Implements IDisposable

    Private Declare Ansi Function mciSendString Lib "winmm" Alias "mciSendStringA" (ByVal command As String, ByVal returnString As StringBuilder, ByVal returnLength As Integer, ByVal callback As IntPtr) As Integer
    Private Declare Ansi Function mciGetErrorString Lib "winmm" Alias "mciGetErrorStringA" (ByVal errorCode As Integer, ByVal errorText As StringBuilder, ByVal errorLength As Integer) As Integer

    Private Shared aliasCount As Integer
    Private _file As String
    Private _alias As String
    Private _timeFormat As String
    Private _closed As Boolean

    ''' <summary>
    ''' Opens the file with GetOpenString under an alias no other MediaFile uses.
    ''' </summary>
    Public Sub New(ByVal [file] As String)
        _file = [file]
        _alias = "media" & Threading.Interlocked.Increment(aliasCount).ToString
        SendCommand(GetOpenString())
    End Sub

    ''' <summary>
    ''' The MCI command that opens File under AliasName.
    ''' </summary>
    Protected MustOverride Function GetOpenString() As String

    Protected ReadOnly Property File() As String
        Get
            Return _file
        End Get
    End Property

    Protected ReadOnly Property AliasName() As String
        Get
            Return _alias
        End Get
    End Property

    ''' <summary>
    ''' The MCI time format of Length, such as "ms".
    ''' </summary>
    Public Property TimeFormat() As String
        Get
            Return _timeFormat
        End Get
        Set(ByVal value As String)
            SendCommand("set " & _alias & " time format " & value)
            _timeFormat = value
        End Set
    End Property

    Public Sub Play()
        SendCommand("play " & _alias)
    End Sub

    Public Sub StopPlay()
        SendCommand("stop " & _alias)
    End Sub

    ''' <summary>
    ''' The play mode; Unknown once the file is closed.
    ''' </summary>
    Public ReadOnly Property Status() As StatusInfo
        Get
            If _closed Then Return StatusInfo.Unknown
            Select Case SendCommand("status " & _alias & " mode")
                Case "playing" : Return StatusInfo.Playing
                Case "paused" : Return StatusInfo.Paused
                Case "stopped" : Return StatusInfo.Stopped
                Case Else : Return StatusInfo.Unknown
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The length of the file in TimeFormat units.
    ''' </summary>
    Public ReadOnly Property Length() As Integer
        Get
            Return CInt(SendCommand("status " & _alias & " length"))
        End Get
    End Property

    ''' <summary>
    ''' The volume, from 0 (silent) to 1000 (full).
    ''' </summary>
    Public Property Volume() As Integer
        Get
            Return CInt(SendCommand("status " & _alias & " volume"))
        End Get
        Set(ByVal value As Integer)
            SendCommand("setaudio " & _alias & " volume to " & value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Closes the alias; later commands on it fail. As with any IDisposable, a second call does
    ''' nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _closed Then Exit Sub
        SendCommand("close " & _alias)
        _closed = True
    End Sub

    ''' <summary>
    ''' Sends one MCI command string and returns MCI's answer. A non-zero return is an error.
    ''' </summary>
    Private Function SendCommand(ByVal command As String) As String
        Dim answer As New StringBuilder(256)
        Dim errorCode As Integer = mciSendString(command, answer, answer.Capacity, IntPtr.Zero)
        If errorCode <> 0 Then
            Dim errorText As New StringBuilder(256)
            mciGetErrorString(errorCode, errorText, errorText.Capacity)
            Throw New InvalidOperationException(errorText.ToString)
        End If
        Return answer.ToString
    End Function

End Class
End Namespace
