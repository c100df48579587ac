Imports System.IO
Imports System.Reflection
Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>
''' The IN-USB-2 foot pedal from the program's start, through frmMain's own timer handlers, with
''' the HID stand-in finding the pedal that EASYTRANSCRIPTION_HID_REPORTS names.
''' </summary>
<TestFixture>
Public Class PedalTests
    Private Const Setting As String = "EASYTRANSCRIPTION_HID_REPORTS"

    <TearDown>
    Public Sub Unplug()
        Environment.SetEnvironmentVariable(Setting, Nothing)
        TestUserFolder.DropForms()
    End Sub

    ''' <summary>
    ''' Plugs in a pedal that sends these reports, then starts the program and loads a 2:05 sound
    ''' file, paused. The tests poll the pedal through Tick: the program would poll it until it
    ''' ends, also while later tests run the message loop.
    ''' </summary>
    Private Shared Function Start(ByVal sPedal As String, ParamArray sReports() As String) As frmMain
        Dim sFile As String = Path.GetTempFileName()
        File.WriteAllLines(sFile, sReports)
        TestUserFolder.SavedSettings(sPedal)
        Environment.SetEnvironmentVariable(Setting, "05F3:00FF:" & sFile)
        AppForms.Forms.frmMain.Show()
        CType(Field(AppForms.Forms.frmMain, "tmrContinuousDataCollect"), Timers.Timer).Stop()
        AppForms.Forms.frmMain.AxWindowsMediaPlayer1.URL = Wav(125)
        AppForms.Forms.frmMain.AxWindowsMediaPlayer1.Ctlcontrols.pause()
        Return AppForms.Forms.frmMain
    End Function

    Private Shared Function Field(ByVal main As frmMain, ByVal sName As String) As Object
        Return GetType(frmMain).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
    End Function

    ''' <summary>
    ''' Calls a timer handler of frmMain, then gives its read up to 1 s to finish and the window
    ''' the report that the read handed it.
    ''' </summary>
    Private Shared Sub Tick(ByVal main As frmMain, ByVal sHandler As String)
        GetType(frmMain).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {Nothing, Nothing})
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do While CBool(Field(main, "transferInProgress")) And sw.ElapsedMilliseconds < 1000
            Threading.Thread.Sleep(10)
        Loop
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub FirstRunOffersTheFoundPedalAndPollsItOnceChosen()
        Environment.SetEnvironmentVariable(Setting, "05F3:00FF:" & Path.GetTempFileName())
        TestUserFolder.FirstRun()
        Dim main As frmMain = AppForms.Forms.frmMain
        Dim sOffered As String = ""
        Using steps As New DialogSteps
            steps.On(Of frmLicence)(Sub(f)
                                        f.chkRead.Checked = True
                                        f.cmdContinue.PerformClick()
                                    End Sub)
            steps.On(Of frmInitialInput)(Sub(f)
                                             If f.optUSBPedal.Visible Then sOffered = f.optUSBPedal.Text
                                             f.optUSBPedal.Checked = True
                                             f.cmdSave.PerformClick()
                                         End Sub)
            steps.On(Of frmSettings)(Sub(f) f.cmdSave.PerformClick())
            main.Show()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.AreEqual("IN-USB-2", sOffered)
        Assert.IsTrue(main.bHID_PedalEnabled)
        Assert.IsTrue(CType(Field(main, "tmrContinuousDataCollect"), Timers.Timer).Enabled)
    End Sub

    <Test>
    Public Sub WithoutTheSettingNoPedalIsFoundAndTheSavedOneIsReportedMissing()
        TestUserFolder.SavedSettings("IN-USB-2")
        Dim main As frmMain = AppForms.Forms.frmMain
        Using steps As New DialogSteps
            steps.Answer(DialogResult.OK, "Missing footpedal")
            main.Show()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.AreEqual("", main.sHID_PedalAttached)
        Assert.IsFalse(main.bHID_PedalEnabled)
    End Sub

    <Test>
    Public Sub ReportsPlayThenATapBackSkipsOnceAndPausesLeavingTheText()
        Dim main As frmMain = Start("IN-USB-2", "000200", "000100", "000000")
        main.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition = 30
        main.TextControl1.Text = "Dear Sir"

        Tick(main, "OnDataCollect")
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPlaying, main.AxWindowsMediaPlayer1.playState)
        Tick(main, "OnDataCollect")
        Tick(main, "OnDataCollect")

        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, main.AxWindowsMediaPlayer1.playState)
        Assert.AreEqual(30 - 5, main.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition, 0.5)
        Assert.AreEqual("Dear Sir", main.TextControl1.Text)
    End Sub

    ' With "Pressed For More Than" at 2 s, a back press released after 1.2 s is a tap: one single
    ' skip of 5 s and no repeat of 10 s.
    <Test>
    Public Sub APressShorterThanTheSetHoldTimeIsATap()
        Dim main As frmMain = Start("IN-USB-2", "000100", "000000 1200")
        CType(Field(main, "pub_SettingsPeddle"), basStruc.struc_Settings_Peddle())(1).rTimeToMultipleSkip = 2
        main.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition = 30

        Tick(main, "OnDataCollect")
        Tick(main, "OnDataCollect")
        Pump(Function() main.AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying, 2000)
        Assert.AreEqual(30 + 1.2 - 5, main.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition, 1)
    End Sub

    <Test>
    Public Sub AReleaseSixSecondsAfterPlayReachesThePlayerThroughTheReadTimeout()
        Dim main As frmMain = Start("IN-USB-2", "000200", "000000 6000")
        Tick(main, "OnDataCollect")
        Tick(main, "OnDataCollect")
        ' The program's own 5 s read timeout closes the pedal; the next poll opens it again.
        Pump(Function() Not CBool(Field(main, "myDeviceDetected")), 6000)
        Tick(main, "OnDataCollect")
        Pump(Function() main.AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying, 2000)
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, main.AxWindowsMediaPlayer1.playState)
        Assert.Greater(main.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition, 4)
    End Sub

    <Test>
    Public Sub TheStatusLabelCountsWhileThePedalPlays()
        Tick(Start("IN-USB-2", "000200"), "OnDataCollect")
        Pump(Function() AppForms.Forms.frmMain.lblPlayStatus.Text.Contains("0:02"), 4000)
        Assert.AreEqual("Playing : 0:02 of 2:05", AppForms.Forms.frmMain.lblPlayStatus.Text)
    End Sub

    <Test>
    Public Sub AnIdlePedalTimesOutAndIsFoundAgain()
        Dim main As frmMain = Start("IN-USB-2", "000000")
        Tick(main, "OnDataCollect")
        Tick(main, "OnDataCollect")
        Dim stream As Object = Field(main, "fileStreamdevicedata")

        Tick(main, "OnReadTimeout")
        Tick(main, "OnDataCollect")

        Assert.IsTrue(CBool(Field(main, "myDeviceDetected")))
        Assert.AreNotSame(stream, Field(main, "fileStreamdevicedata"))
    End Sub
End Class
