' Stands in for the Windows Media Player type library (WMPLib, Interop.WMPLib.dll): the play states
' and the settings, controls and media objects that the player control hands out.
Namespace WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsMediaEnded = 8
        wmppsReady = 10
    End Enum

    Public Class WMPSettings
        Public Property autoStart As Boolean = True
    End Class

    ''' <summary>The loaded media; duration in seconds, 0 when the file's header does not tell it.</summary>
    Public Class WMPMedia
        Public ReadOnly Property duration As Double

        Friend Sub New(ByVal seconds As Double)
            duration = seconds
        End Sub
    End Class

    Public Class WMPControls
        Private ReadOnly mPlayer As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            mPlayer = player
        End Sub

        Public Sub play()
            mPlayer.SetPlaying(True)
        End Sub

        Public Sub pause()
            mPlayer.SetPlaying(False)
        End Sub

        Public Property currentPosition As Double
            Get
                Return mPlayer.Position
            End Get
            Set(ByVal value As Double)
                mPlayer.Seek(value)
            End Set
        End Property
    End Class
End Namespace
