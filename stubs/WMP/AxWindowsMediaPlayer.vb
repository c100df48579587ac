' Stands in for the Windows Media Player ActiveX control (AxInterop.WMPLib.dll). A renderer: it
' plays no sound, it keeps the position on a clock while playing, reports playState and status,
' reads the duration from a WAV file's RIFF header (else 0) and raises PositionChange and
' StatusChange on the control's thread. It draws the status and a progress bar.
Namespace AxWMPLib

    Public Class _WMPOCXEvents_PositionChangeEvent
        Public oldPosition As Double
        Public newPosition As Double

        Public Sub New(ByVal oldPosition As Double, ByVal newPosition As Double)
            Me.oldPosition = oldPosition
            Me.newPosition = newPosition
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private mURL As String = ""
        Private mState As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private mBase As Double
        Private ReadOnly mClock As New Stopwatch
        Private mMedia As New WMPLib.WMPMedia(0)
        Private WithEvents mTick As New System.Windows.Forms.Timer With {.Interval = 200}

        Public Event PositionChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PositionChangeEvent)
        ''' <summary>
        ''' Only these two events exist here, while the ActiveX control also raises PlayStateChange
        ''' and others, so code here learns of play-state changes through StatusChange and
        ''' playState.
        ''' </summary>
        Public Event StatusChange As EventHandler

        Public Property OcxState As Object
        Public ReadOnly Property settings As New WMPLib.WMPSettings
        Public ReadOnly Property Ctlcontrols As WMPLib.WMPControls
        Public ReadOnly Property currentMedia As WMPLib.WMPMedia
            Get
                Return mMedia
            End Get
        End Property

        Public Sub New()
            Ctlcontrols = New WMPLib.WMPControls(Me)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Property URL As String
            Get
                Return mURL
            End Get
            Set(ByVal value As String)
                mClock.Reset()
                mTick.Enabled = False
                mURL = value
                mMedia = New WMPLib.WMPMedia(WavSeconds(value))
                mBase = 0
                mState = WMPLib.WMPPlayState.wmppsReady
                OnStatusChange()
                If settings.autoStart Then SetPlaying(True)
            End Set
        End Property

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Return mState
            End Get
        End Property

        ''' <summary>The state as words, then a colon and the file: "Playing: talk.wav".</summary>
        Public ReadOnly Property status As String
            Get
                Dim sWord As String = ""
                Select Case mState
                    Case WMPLib.WMPPlayState.wmppsPlaying : sWord = "Playing"
                    Case WMPLib.WMPPlayState.wmppsPaused : sWord = "Paused"
                    Case WMPLib.WMPPlayState.wmppsStopped : sWord = "Stopped"
                    Case WMPLib.WMPPlayState.wmppsMediaEnded : sWord = "Media ended"
                    Case WMPLib.WMPPlayState.wmppsReady : sWord = "Ready"
                End Select
                If sWord <> "" AndAlso mURL <> "" Then sWord &= ": " & IO.Path.GetFileName(mURL)
                Return sWord
            End Get
        End Property

        Friend ReadOnly Property Position As Double
            Get
                Dim d As Double = mBase + mClock.Elapsed.TotalSeconds
                If currentMedia.duration > 0 AndAlso d > currentMedia.duration Then d = currentMedia.duration
                Return d
            End Get
        End Property

        ''' <summary>Moves the position, kept between 0 and the duration (when known).</summary>
        Friend Sub Seek(ByVal value As Double)
            Dim dOld As Double = Position
            If value < 0 Then value = 0
            If currentMedia.duration > 0 AndAlso value > currentMedia.duration Then value = currentMedia.duration
            mBase = value
            If mClock.IsRunning Then mClock.Restart()
            Invalidate()
            Dim args As New _WMPOCXEvents_PositionChangeEvent(dOld, value)
            ' The ActiveX control raises its events on the thread that owns it.
            If InvokeRequired Then BeginInvoke(Sub() RaiseEvent PositionChange(Me, args)) Else RaiseEvent PositionChange(Me, args)
        End Sub

        ''' <summary>Plays or pauses the loaded file; with no file there is nothing to play.</summary>
        Friend Sub SetPlaying(ByVal bPlay As Boolean)
            If mURL = "" Then Return
            mBase = Position
            mClock.Reset()
            If bPlay AndAlso currentMedia.duration > 0 AndAlso mBase >= currentMedia.duration Then mBase = 0
            If bPlay Then mClock.Start()
            ' A Windows Forms timer ticks only on the thread of the window's message loop.
            If InvokeRequired Then BeginInvoke(Sub() mTick.Enabled = bPlay) Else mTick.Enabled = bPlay
            mState = If(bPlay, WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused)
            OnStatusChange()
        End Sub

        Private Sub mTick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTick.Tick
            Invalidate()
            If currentMedia.duration > 0 AndAlso Position >= currentMedia.duration Then
                mBase = currentMedia.duration
                mClock.Reset()
                mTick.Enabled = False
                mState = WMPLib.WMPPlayState.wmppsMediaEnded
                OnStatusChange()
                mState = WMPLib.WMPPlayState.wmppsStopped
                OnStatusChange()
            End If
        End Sub

        Private Sub OnStatusChange()
            Invalidate()
            If InvokeRequired Then BeginInvoke(Sub() RaiseEvent StatusChange(Me, EventArgs.Empty)) Else RaiseEvent StatusChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Seconds of sound in a WAV file: the data chunk's size over the fmt chunk's byte rate.</summary>
        Private Shared Function WavSeconds(ByVal sFile As String) As Double
            Try
                Using r As New IO.BinaryReader(IO.File.OpenRead(sFile))
                    If System.Text.Encoding.ASCII.GetString(r.ReadBytes(4)) <> "RIFF" Then Return 0
                    r.ReadInt32()
                    If System.Text.Encoding.ASCII.GetString(r.ReadBytes(4)) <> "WAVE" Then Return 0
                    Dim iByteRate As Integer = 0
                    Do While r.BaseStream.Position + 8 <= r.BaseStream.Length
                        Dim sId As String = System.Text.Encoding.ASCII.GetString(r.ReadBytes(4))
                        Dim iSize As Integer = r.ReadInt32()
                        If sId = "fmt " Then
                            r.ReadBytes(8)
                            iByteRate = r.ReadInt32()
                            r.ReadBytes(iSize - 12 + (iSize And 1))
                        ElseIf sId = "data" Then
                            Return If(iByteRate > 0, iSize / iByteRate, 0)
                        Else
                            r.BaseStream.Seek(iSize + (iSize And 1), IO.SeekOrigin.Current)
                        End If
                    Loop
                End Using
            Catch ex As Exception
            End Try
            Return 0
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim iBar As Integer = 0
            If currentMedia.duration > 0 Then iBar = CInt((Width - 1) * Position / currentMedia.duration)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, 0, Height - 6, iBar, 6)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, Height - 6, Width - 1, 5)
            TextRenderer.DrawText(e.Graphics, status, Font, New Point(2, 2), ForeColor)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mTick.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing here and OcxState is only stored, so state persisted
        ''' for the control has no effect, unlike the ActiveX host, which restores the control from
        ''' OcxState.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
