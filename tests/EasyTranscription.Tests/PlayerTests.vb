Imports EasyTranscription

''' <summary>Open sound file and the play status label that follows the player.</summary>
<TestFixture>
Public Class PlayerTests
    Private mMain As frmMain

    <SetUp>
    Public Sub StartMain()
        mMain = MainWindow.Start()
    End Sub

    <TearDown>
    Public Sub DropMain()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub OpenSoundFileLoadsItPausedWithItsLength()
        Using steps As New DialogSteps
            ' The step picks the 125 s file in the dialog. Loading is expected to leave it paused
            ' at 0 with its length as 2:05.
            steps.On(Of Form)(ChooseFile(Wav(125)))
            mMain.cmdOpenMusic.PerformClick()
            Assert.AreEqual(0, steps.Left)
        End Using
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, mMain.AxWindowsMediaPlayer1.playState)
        Assert.AreEqual("Paused : 0:00 of 2:05", mMain.lblPlayStatus.Text)
    End Sub

    <Test>
    Public Sub AnHourLongFileShowsHours()
        ' 3725 s is 1 h 2 min 5 s, so both position and length show as h:mm:ss.
        mMain.AxWindowsMediaPlayer1.URL = Wav(3725)
        mMain.AxWindowsMediaPlayer1.Ctlcontrols.pause()
        Assert.AreEqual("Paused : 0:00:00 of 1:02:05", mMain.lblPlayStatus.Text)
    End Sub

    <Test>
    Public Sub WhilePlayingTheLabelFollowsThePosition()
        mMain.AxWindowsMediaPlayer1.URL = Wav(125)
        ' 61.5 s shows as 1:01, so seconds are cut, not rounded. A second later it should read
        ' 1:02.
        mMain.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition = 61.5
        mMain.AxWindowsMediaPlayer1.Ctlcontrols.play()
        Assert.AreEqual("Playing : 1:01 of 2:05", mMain.lblPlayStatus.Text)
        ' Timerplay ticks once a second while playing.
        Pump(Function() Not mMain.lblPlayStatus.Text.Contains("1:01"), 3000)
        Assert.AreEqual("Playing : 1:02 of 2:05", mMain.lblPlayStatus.Text)
    End Sub
End Class
