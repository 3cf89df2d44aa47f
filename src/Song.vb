' Keeps a playlist of song files and hands them out in random order without repeats.
' SongCollection picks random entries from songs and rerolls any already in played. It clears
' played once that list has caught up with songs, so a new round begins. A pick whose file no
' longer exists is removed from the list and yields Nothing for that call.
Imports System.IO

#Region "Song"
<Serializable()> Public Class Song : Implements ICloneable
    Private _file, _profile As String
    Public Sub New(ByVal file As String, ByVal profile As String)
        _file = file
        _profile = profile
    End Sub
    Public Sub New(ByVal file As String)
        _file = file
        _profile = ""
    End Sub
    Public Property filename() As String
        Get
            Return _file
        End Get
        Set(ByVal Value As String)
            _file = Value
        End Set
    End Property
    Public Property profile() As String
        Get
            Return _profile
        End Get
        Set(ByVal Value As String)
            _profile = Value
        End Set
    End Property
    ''' <summary>
    ''' Songs match on an exact, case-sensitive filename; profile is ignored.
    ''' </summary>
    Public Function isMatch(ByVal s As Song) As Boolean
        Return _file.Equals(s._file)
    End Function
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function
    Public Overloads Overrides Function ToString() As String
        Return filename
    End Function
    Private Function MemberwiseClone() As Object
        Return New Song(_file, _profile)
    End Function
End Class
#End Region

#Region "SongCollection"
<Serializable()> Public Class SongCollection
    Public songs As ObjCollection

    ''' <summary>
    ''' Not serialized, so after deserialization reset must run before getNext.
    ''' </summary>
    <NonSerialized()> Private rand As Random
    Private played As ObjCollection

    Public Sub New()
        songs = New ObjCollection(99)
        played = New ObjCollection(99)
        Me.reset()
    End Sub
    Private Function ranNum() As Integer
        ' The upper bound of Next is exclusive, so indices run from 0 to songs.last.
        Return rand.Next(0, songs.last + 1)
    End Function
    Public Sub reset()
        rand = New Random
        played.clear()
    End Sub
    Public Function getNext() As Song
        If songs.isEmpty Then Return Nothing
        ' Clearing once played.last reaches songs.last starts a new round and keeps the reroll
        ' loop below from searching for an unplayed song that does not exist.
        If played.last >= songs.last Then played.clear()

        Dim s As Song = songs.getObj(ranNum())
        While (played.objExists(s))
            s = songs.getObj(ranNum())
        End While

        ' A missing file is dropped from the list and Nothing is returned; the message is
        ' suppressed when loopLF is set. Such a song is never added to played.
        If Not File.Exists(s.filename) Then
            songs.remove(s)
            If (Not Startup.config.loopLF) Then MessageBox.Show("The song: " & s.filename & " was deleted or moved to a different location. The entry for this song has been removed from the current season's playlist.", "Song no longer exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            s = Nothing
        End If
        If Not s Is Nothing Then played.add(s)

        Return s
    End Function
End Class
#End Region
