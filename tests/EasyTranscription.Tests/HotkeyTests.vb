Imports EasyTranscription

''' <summary>
''' Hotkeys of a keyboard pedal type as ProcessCmdKey, TextControl1_KeyUp and Timer_Tick handle
''' them, with the skip times of the saved settings.
''' </summary>
<TestFixture>
Public Class HotkeyTests
    Private mMain As frmMain
    ''' <summary>
    ''' These are the pedal entries as loaded from the saved file; the tests read entry 2 for the
    ''' forward key.
    ''' </summary>
    Private mPeddle() As basStruc.struc_Settings_Peddle

    Private Sub StartAt(ByVal sPedal As String, ByVal dPosition As Double)
        mMain = MainWindow.Start(sPedal)
        Dim g As basStruc.struc_Settings_Global = Nothing
        ' The expected skip times come from the same saved file frmMain reads; the global part is
        ' loaded but not kept.
        basStrucCode.struc_Settings_Load(g, mPeddle, "")
        ' Wav(125) leaves room for the skips taken from position 10.
        mMain.AxWindowsMediaPlayer1.URL = Wav(125)
        mMain.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition = dPosition
    End Sub

    Private ReadOnly Property Position As Double
        Get
            Return mMain.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition
        End Get
    End Property

    <TearDown>
    Public Sub DropMain()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub PlayPauseKeyToggles()
        StartAt("KEYBOARD", 0)
        ' F10, F11 and F12 are the KEYBOARD preset's play, back and forward keys, as the first-run
        ' test reads them from the settings dialog.
        Assert.IsTrue(Press(mMain, Keys.F10))
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPlaying, mMain.AxWindowsMediaPlayer1.playState)
        Press(mMain, Keys.F10)
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, mMain.AxWindowsMediaPlayer1.playState)
    End Sub

    <Test>
    Public Sub ForwardTapSkipsTheSingleSkip()
        StartAt("KEYBOARD", 10)
        Press(mMain, Keys.F12)
        Release(mMain, Keys.F12)
        ' A press and release with no tick in between is a tap: exactly one single skip from 10.
        Assert.AreEqual(10 + mPeddle(2).rSingleSkip, Position, 0.001)
    End Sub

    <Test>
    Public Sub ForwardHoldSkipsTheMultipleSkipEachTick()
        StartAt("KEYBOARD", 10)
        Press(mMain, Keys.F12)
        Tick(mMain.Timer)
        Tick(mMain.Timer)
        Release(mMain, Keys.F12)
        ' Held for two ticks, the expected position is 10 + 2 × the multiple skip time, with no
        ' single skip added on release.
        Assert.AreEqual(10 + 2 * mPeddle(2).rMultipleSkipTime, Position, 0.001)
    End Sub

    <Test>
    Public Sub BackTapNearTheStartStopsAtZero()
        StartAt("KEYBOARD", 2)
        Press(mMain, Keys.F11)
        Release(mMain, Keys.F11)
        ' A back skip from 2 s is expected to stop at 0, not go below it.
        Assert.AreEqual(0, Position)
    End Sub

    <Test>
    Public Sub CtrlShiftPedalKeysMatchOnlyWithBothModifiers()
        StartAt("FS3-P/FS3-M", 0)
        ' The FS3-P/FS3-M preset's play key is P with Ctrl and Shift; plain P is not handled and
        ' leaves the player not playing.
        Assert.IsFalse(Press(mMain, Keys.P))
        Assert.AreNotEqual(WMPLib.WMPPlayState.wmppsPlaying, mMain.AxWindowsMediaPlayer1.playState)
        Assert.IsTrue(Press(mMain, Keys.Control Or Keys.Shift Or Keys.P))
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPlaying, mMain.AxWindowsMediaPlayer1.playState)
    End Sub
End Class
