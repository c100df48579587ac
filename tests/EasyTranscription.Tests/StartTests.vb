Imports System.IO
Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>
''' Points LocalApplicationData (under Mono: XDG_DATA_HOME) at a temporary folder for every test
''' of the project, so no test reads or writes the real user's settings. The desktop (XDG_DESKTOP_DIR)
''' is that folder too: Mono's file dialog opens there and stops on a message when it is missing.
''' </summary>
<SetUpFixture>
Public Class TestUserFolder
    Private Shared s_sDir As String

    <OneTimeSetUp>
    Public Sub UseTemporaryFolder()
        s_sDir = Path.Combine(Path.GetTempPath(), "EasyTranscription.Tests." & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", s_sDir)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Directory.CreateDirectory(s_sDir).FullName)
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveTemporaryFolder()
        If Directory.Exists(s_sDir) Then Directory.Delete(s_sDir, True)
    End Sub

    ''' <summary>LAD\BRASAZA: its absence makes a first run.</summary>
    Public Shared ReadOnly Property Brasaza As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "BRASAZA")
        End Get
    End Property

    Public Shared Function AppFile(ByVal sName As String) As String
        Return Path.Combine(Brasaza, "EasyTranscription", sName)
    End Function

    Public Shared Sub FirstRun()
        If Directory.Exists(Brasaza) Then Directory.Delete(Brasaza, True)
    End Sub

    ''' <summary>
    ''' The state after a first run whose user accepted the licence agreement and then closed the
    ''' pedal choice: the program's folder exists, no settings are saved yet.
    ''' </summary>
    Public Shared Sub NoSettings()
        FirstRun()
        Using steps As New DialogSteps
            steps.On(Of frmLicence)(Sub(f)
                                        f.chkRead.Checked = True
                                        f.cmdContinue.PerformClick()
                                    End Sub)
            steps.On(Of frmInitialInput)(Sub(f) f.Close())
            AppForms.Forms.frmMain.Show()
            Assert.AreEqual(0, steps.Left)
        End Using
        DropForms()
    End Sub

    ''' <summary>A later run: settings saved for the pedal type through the program's module.</summary>
    Public Shared Sub SavedSettings(ByVal sPedal As String)
        NoSettings()
        Dim g As New basStruc.struc_Settings_Global
        Dim p() As basStruc.struc_Settings_Peddle = Nothing
        basStrucCode.struc_Settings_Load(g, p, sPedal)
        basStrucCode.struc_Settings_Save(g, p)
    End Sub

    ''' <summary>Drops the default instances the program's forms share, for the next test.</summary>
    Public Shared Sub DropForms()
        AppForms.Forms.frmMain = Nothing
        AppForms.Forms.frmSettings = Nothing
        AppForms.Forms.frmInitialInput = Nothing
        AppForms.Forms.frmNag = Nothing
    End Sub
End Class

''' <summary>
''' Acts on the dialogs a call under test opens modally. A Windows Forms timer ticks inside the
''' dialogs' own message loops; each step waits for a visible form it picks, then acts on it.
''' After 20 s without a step, open dialogs are cancelled and named, so that a test fails instead of hanging.
''' </summary>
Friend Class DialogSteps
    Implements IDisposable

    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents mTimer As New Timer With {.Interval = 100, .Enabled = True}
    Private mLast As Date = Date.Now
    Private ReadOnly mLeftOpen As New List(Of String)

    Public Function [On](Of T As Form)(ByVal act As Action(Of T)) As DialogSteps
        Return Add(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)))
    End Function

    ''' <summary>Answers the next message box (with that title, when given) with the button.</summary>
    Public Function Answer(ByVal r As DialogResult, Optional ByVal sTitle As String = Nothing) As DialogSteps
        Return Add(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso (sTitle Is Nothing OrElse f.Text = sTitle), Sub(f) f.DialogResult = r)
    End Function

    Private Function Add(ByVal pick As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As DialogSteps
        mSteps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(pick, act))
        Return Me
    End Function

    Public ReadOnly Property Left As Integer
        Get
            Return mSteps.Count
        End Get
    End Property

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Dim f As Form = Nothing
        If mSteps.Count > 0 Then f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso mSteps.Peek().Key(x))
        If f IsNot Nothing Then
            mLast = Date.Now
            ' Posted, so that dialogs the step opens get ticks of their own.
            f.BeginInvoke(mSteps.Dequeue().Value, f)
        ElseIf (Date.Now - mLast).TotalSeconds > 20 Then
            For Each x As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                mLeftOpen.Add(x.Text)
                x.DialogResult = DialogResult.Cancel
            Next
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
        Assert.IsEmpty(mLeftOpen, "dialogs no step answered")
    End Sub
End Class

''' <summary>
''' The program's start as the application model runs it: the default instance of frmMain, shown.
''' </summary>
<TestFixture>
Public Class StartTests

    <TearDown>
    Public Sub DropForms()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub FirstRunGoesFromLicenceThroughPedalChoiceAndSettingsToTheMainWindow()
        TestUserFolder.FirstRun()
        Dim main As frmMain = AppForms.Forms.frmMain
        Dim sKeys As String = Nothing
        Using steps As New DialogSteps
            steps.On(Of frmLicence)(Sub(f)
                                        f.chkRead.Checked = True
                                        f.cmdContinue.PerformClick()
                                    End Sub)
            ' The focus checks the first option as the form opens; with none chosen, saving warns
            ' and keeps the choice open.
            steps.On(Of frmInitialInput)(Sub(f)
                                             f.optKeyboard.Checked = False
                                             f.cmdSave.PerformClick()
                                         End Sub)
            steps.Answer(DialogResult.OK)
            steps.On(Of frmInitialInput)(Sub(f)
                                             f.optKeyboard.Checked = True
                                             f.cmdSave.PerformClick()
                                         End Sub)
            steps.On(Of frmSettings)(Sub(f)
                                         sKeys = f.cboPPKey.Text & " " & f.cboBKey.Text & " " & f.cboFKey.Text
                                         f.cmdSave.PerformClick()
                                     End Sub)
            main.Show()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.IsTrue(main.Visible)
        Assert.AreEqual("F10 F11 F12", sKeys)
        Assert.AreEqual(27, File.ReadAllLines(TestUserFolder.AppFile("EasyTranscription.settings")).Length)
    End Sub

    <Test>
    Public Sub QuitOnTheLicenceEndsTheProgramAndLeavesNoFolder()
        TestUserFolder.FirstRun()
        Dim main As frmMain = AppForms.Forms.frmMain
        Using steps As New DialogSteps
            steps.On(Of frmLicence)(Sub(f) f.cmdQuit.PerformClick())
            main.Show()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.IsFalse(main.Visible)
        Assert.IsFalse(Directory.Exists(TestUserFolder.Brasaza))
    End Sub

    <Test>
    Public Sub LaterRunOpensTheMainWindowWithTheSavedSettingsAndAsksBeforeClosing()
        TestUserFolder.SavedSettings("KEYBOARDMEDIA")
        Dim main As frmMain = AppForms.Forms.frmMain
        Using steps As New DialogSteps
            main.Show()
            Assert.IsTrue(main.Visible)
            Dim g As basStruc.struc_Settings_Global = GetType(frmMain).GetField("pub_SettingsGlobal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main)
            Assert.AreEqual("KEYBOARDMEDIA", g.sPeddleType)

            steps.Answer(DialogResult.No, "Confirm Action")
            main.Close()
            Assert.IsTrue(main.Visible)

            steps.Answer(DialogResult.Yes, "Confirm Action")
            main.Close()
            Assert.AreEqual(0, steps.Left)
            Assert.IsFalse(main.Visible)
        End Using
    End Sub
End Class
