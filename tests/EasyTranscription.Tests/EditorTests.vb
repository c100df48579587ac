Imports System.IO
Imports System.Reflection
Imports EasyTranscription

''' <summary>
''' frmMain as the program starts it (the default instance, on settings saved for a pedal type),
''' and the ways the editor, player and hotkey tests reach what Windows Forms would call.
''' </summary>
Friend Module MainWindow
    ''' <summary>
    ''' Settings are saved for the pedal type before the form is first touched, so the default
    ''' instance opens on them; KEYBOARD is the default for the tests that use no foot pedal.
    ''' </summary>
    Public Function Start(Optional ByVal sPedal As String = "KEYBOARD") As frmMain
        TestUserFolder.SavedSettings(sPedal)
        ' This is the default instance the program's forms share. TestUserFolder.DropForms sets it
        ' to Nothing after each test, so each Start builds a new frmMain.
        Dim f As frmMain = Global.EasyTranscription.My.MyProject.Forms.frmMain
        ' Show, not ShowDialog, returns at once, so the test can drive the form directly.
        f.Show()
        Return f
    End Function

    Public Function UserFile(ByVal sName As String) As String
        ' TestUserFolder points LocalApplicationData at a temporary folder for the whole run, so
        ' these files are removed with it.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), sName)
    End Function

    ''' <summary>Answers Mono's file dialog: picks the filter, types the path and confirms.</summary>
    Public Function ChooseFile(ByVal sPath As String, Optional ByVal iFilter As Integer = -1) As Action(Of Form)
        ' The step is returned rather than run, so a DialogSteps queue can apply it when the
        ' dialog opens. Only controls of exactly the ComboBox type count. The one in DropDownList
        ' style takes the filter and the editable one takes the path. The default iFilter of -1
        ' leaves the filter as the dialog set it.
        Return Sub(dlg)
                   Dim combos As List(Of ComboBox) = dlg.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   If iFilter >= 0 Then combos.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = iFilter
                   combos.First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = sPath
                   ' The button is found by its text, so one step serves both the open dialog and
                   ' the save dialog.
                   dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>A WAV file (8-bit mono, 1000 samples a second) lasting the given seconds, in the test user's folder.</summary>
    Public Function Wav(ByVal iSeconds As Integer) As String
        ' The name carries the length: Wav(125) gives et-125s.wav, so two calls for the same
        ' length write the same file.
        Dim sFile As String = UserFile("et-" & iSeconds & "s.wav")
        Using w As New BinaryWriter(File.Create(sFile))
            ' The header fields run in order. RIFF size is 36 plus the data bytes, then a 16-byte
            ' fmt chunk with format 1 (PCM), 1 channel, 1000 samples a second, 1000 bytes a
            ' second, block align 1 and 8 bits. For 125 s that is 125000 data bytes and a RIFF
            ' size of 125036.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + iSeconds * 1000) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(1000) : w.Write(1000) : w.Write(CShort(1)) : w.Write(CShort(8))
            ' New Byte(n - 1) {} has n elements, all zero, so the data chunk is exactly iSeconds *
            ' 1000 bytes.
            w.Write("data".ToCharArray()) : w.Write(iSeconds * 1000) : w.Write(New Byte(iSeconds * 1000 - 1) {})
        End Using
        Return sFile
    End Function

    ''' <summary>A key press as Windows Forms hands it to the form, with the editor focused.</summary>
    Public Function Press(ByVal f As frmMain, ByVal keyData As Keys) As Boolean
        ' Focus comes first, so the editor is the active control, as when the user types.
        ' ProcessCmdKey is protected, so it is reached by reflection with an empty Message. The
        ' Boolean it returns tells whether the form handled the key.
        f.TextControl1.Focus()
        Return CBool(GetType(frmMain).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {New Message, keyData}))
    End Function

    Public Sub Release(ByVal f As frmMain, ByVal key As Keys)
        ' KeyUp is raised on the editor itself, so TextControl1's KeyUp handlers run as they would
        ' on a real release.
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.TextControl1, New Object() {New KeyEventArgs(key)})
    End Sub

    Public Sub Tick(ByVal t As Timer)
        ' Calling the protected OnTick runs the timer's handlers once, now, whether or not the
        ' timer is enabled. Tests can then count ticks exactly instead of waiting on the interval.
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Runs the message loop until the condition holds or the milliseconds have passed.</summary>
    Public Sub Pump(ByVal bDone As Func(Of Boolean), ByVal iMs As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' The condition is checked before each DoEvents, so one that already holds returns at
        ' once. When iMs runs out first, the method returns without failing and leaves the verdict
        ' to the caller's assertion.
        Do Until bDone() OrElse sw.ElapsedMilliseconds > iMs
            Application.DoEvents()
        Loop
    End Sub
End Module

''' <summary>The editor's jobs through frmMain's buttons: files, clipboard, undo, preview, menu.</summary>
<TestFixture>
Public Class EditorTests
    Private mMain As frmMain

    <SetUp>
    Public Sub StartMain()
        ' Each test gets a fresh frmMain on KEYBOARD settings.
        mMain = MainWindow.Start()
    End Sub

    <TearDown>
    Public Sub DropMain()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub SaveAsRtfThenNewAndOpenBringBackTheText()
        Dim sFile As String = UserFile("letter.rtf")
        mMain.TextControl1.Text = "Dear Sir" & vbLf & "Thank you"
        Using steps As New DialogSteps
            ' Filter 0 is chosen for the first save. The assertion on the file's start then shows
            ' the text was written as RTF.
            steps.On(Of Form)(ChooseFile(sFile, 0))
            mMain.cmdSave.PerformClick()
            ' Queued before New is clicked, because New is expected to ask in a Confirm Action
            ' box; Yes lets it clear the text.
            steps.Answer(DialogResult.Yes, "Confirm Action")
            mMain.cmdNew.PerformClick()
            Assert.AreEqual("", mMain.TextControl1.Text)
            ' No filter is picked this time: opening reads the RTF file back into the editor.
            steps.On(Of Form)(ChooseFile(sFile))
            mMain.cmdOpen.PerformClick()
            ' Zero left means every queued step found its dialog and ran.
            Assert.AreEqual(0, steps.Left)
        End Using

        StringAssert.StartsWith("{\rtf", File.ReadAllText(sFile))
        Assert.AreEqual("Dear Sir" & vbLf & "Thank you", mMain.TextControl1.Text)
        ' After Open, the window title is expected to end with the opened file's path.
        StringAssert.EndsWith(sFile, mMain.Text)
    End Sub

    <Test>
    Public Sub SavingAgainYesKeepsTheFileAndNoAsksForANewOne()
        Dim sRtf As String = UserFile("a.rtf")
        Dim sTxt As String = UserFile("b.txt")
        mMain.TextControl1.Text = "first"
        Using steps As New DialogSteps
            ' The first save has no file name yet, so it goes straight to the file dialog without
            ' a question.
            steps.On(Of Form)(ChooseFile(sRtf, 0))
            mMain.cmdSave.PerformClick()
            mMain.TextControl1.Text = "second"
            ' Once the text has a file, saving again asks first. Yes writes to the same file,
            ' while No opens the file dialog again, here with filter 1.
            steps.Answer(DialogResult.Yes, "Confirm Action")
            mMain.cmdSave.PerformClick()
            StringAssert.Contains("second", File.ReadAllText(sRtf))
            steps.Answer(DialogResult.No, "Confirm Action")
            steps.On(Of Form)(ChooseFile(sTxt, 1))
            mMain.cmdSave.PerformClick()
            Assert.AreEqual(0, steps.Left)
        End Using

        ' Filter 1 saves plain text, so the file holds only the words.
        Assert.AreEqual("second", File.ReadAllText(sTxt))
        StringAssert.EndsWith(sTxt, mMain.Text)
    End Sub

    <Test>
    Public Sub NewDeclinedKeepsTheTextAndItsFile()
        Dim sFile As String = UserFile("doc.txt")
        mMain.TextControl1.Text = "keep me"
        Using steps As New DialogSteps
            steps.On(Of Form)(ChooseFile(sFile, 1))
            mMain.cmdSave.PerformClick()
            ' No declines the New, so the text and the file name both stay.
            steps.Answer(DialogResult.No, "Confirm Action")
            mMain.cmdNew.PerformClick()
            ' Saving again asks to keep the same file name.
            steps.Answer(DialogResult.Yes, "Confirm Action")
            mMain.cmdSave.PerformClick()
            Assert.AreEqual(0, steps.Left)
        End Using
        Assert.AreEqual("keep me", mMain.TextControl1.Text)
        StringAssert.EndsWith(sFile, mMain.Text)
    End Sub

    <Test>
    Public Sub CutPasteCopyUndoRedo()
        Dim tc As TXTextSpellChecker = mMain.TextControl1
        tc.Text = "Hello world"
        ' Trace: cutting the first 6 characters, "Hello ", leaves "world", and pasting at the end
        ' gives "worldHello ". Copy then puts the first 5 characters, "world", on the clipboard
        ' without changing the text.
        tc.Select(0, 6)
        mMain.cmdCut.PerformClick()
        tc.Select(tc.TextLength, 0)
        mMain.cmdPaste.PerformClick()
        Assert.AreEqual("worldHello ", tc.Text)
        tc.Select(0, 5)
        mMain.cmdCopy.PerformClick()
        Assert.AreEqual("world", Clipboard.GetText())

        ' One undo is expected to reverse the paste, not the copy, giving "world" back; redo
        ' repeats the paste.
        mMain.cmdUnDo.PerformClick()
        Assert.AreEqual("world", tc.Text)
        mMain.cmdReDo.PerformClick()
        Assert.AreEqual("worldHello ", tc.Text)
    End Sub

    <Test>
    Public Sub PrintPreviewShowsTheEditorsDocument()
        Dim sTitle As String = Nothing
        Using steps As New DialogSteps
            ' The preview is caught as any visible Form, read, then closed by the step, so
            ' cmdPrint's click can return.
            steps.On(Of Form)(Sub(f)
                                  sTitle = f.Text
                                  f.Close()
                              End Sub)
            mMain.cmdPrint.PerformClick()
        End Using
        StringAssert.EndsWith(mMain.TextControl1.Name, sTitle)
    End Sub

    <Test>
    Public Sub ContextMenuOpensWithoutItsLastTwoItems()
        Dim menu As ContextMenuStrip = mMain.TextControl1.ContextMenuStrip
        ' The menu is shown before the count is taken, so the items are counted as they stand when
        ' it opens.
        menu.Show(mMain.TextControl1, Point.Empty)
        Dim items As List(Of String) = menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToList()
        menu.Close()
        ' Eight items, ending in Select All, are expected on open.
        Assert.AreEqual(8, items.Count)
        Assert.AreEqual("Select All", items.Last())
    End Sub
End Class
