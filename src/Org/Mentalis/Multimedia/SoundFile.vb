' Plays a sound file through the base media class, opening it as MPEGVideo with millisecond time
' format.
Option Strict On

Namespace Org.Mentalis.Multimedia

Public Class SoundFile
    Inherits MediaFile

    Public Sub New(ByVal [file] As String)
        MyBase.New([file])
        Me.TimeFormat = "ms"
    End Sub

    Protected Overrides Function GetOpenString() As String
        Return "OPEN """ & File & """ TYPE MPEGVideo ALIAS " & AliasName
    End Function

End Class
End Namespace
