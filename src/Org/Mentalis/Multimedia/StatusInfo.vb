#Region " Option Statements "

        Option Strict On
        Option Explicit On

#End Region
Namespace Org.Mentalis.Multimedia
        ''' <summary>Represents the current stats of the MediaPlayer.</summary>
        Public Enum StatusInfo
                ''' <summary>The media is playing.</summary>
                Playing = 0
                ''' <summary>The media is paused.</summary>
                Paused = 1
                ''' <summary>The media is stopped.</summary>
                Stopped = 2
                ''' <summary>The current state is unknown.</summary>
                Unknown = 3
        End Enum
End Namespace
