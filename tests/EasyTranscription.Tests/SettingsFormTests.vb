Imports System.IO
Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>
''' The settings dialog as the Options button opens it: the default instance of frmSettings, shown
''' modally, with its dialogs answered by DialogSteps.
''' </summary>
<TestFixture>
Public Class SettingsFormTests

    <TearDown>
    Public Sub DropForms()
        ' Drops the default instances, so the next ShowDialog builds a new frmSettings.
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub SaveWritesThePedalKeysTimesDictionaryAndAutoCorrectRowsAndTheMainWindowReloadsThem()
        TestUserFolder.SavedSettings("KEYBOARD")
        ' An empty dictionary file is put beside the program for the test and deleted once the
        ' dialog closes. The saved settings are expected to name it.
        Dim sDictionary As String = Path.Combine(AppForms.Application.Info.DirectoryPath, "C1Spell_en-GB.dct")
        File.WriteAllText(sDictionary, "")
        Dim sKeys As String = Nothing
        Using steps As New DialogSteps
            steps.On(Of frmSettings)(Sub(f)
                                         ' Setting the pedal type opens its Confirm Action box
                                         ' modally. The queued Yes answers it inside that box's
                                         ' own loop, so by the next line the boxes hold the FS3
                                         ' keys.
                                         f.cboPeddle.Text = "FS3-P/FS3-M"
                                         sKeys = f.cboPPKey.Text & " " & f.cboBKey.Text & " " & f.cboFKey.Text
                                         f.cboFKey.Text = "Z"
                                         f.txtBSingleSkipTime.Text = "3"
                                         f.tabCongfig.SelectedIndex = 1
                                         f.cboDictionary.Text = "English (British)"
                                         ' Rows are given as key;value. The row with a blank key
                                         ' is expected to be left out on save, and Delete Row
                                         ' removes row 2, "adn;and", so only teh;the reaches the
                                         ' file.
                                         f.grdAutoCorrect.AddRow("teh;the")
                                         f.grdAutoCorrect.AddRow(" ;blank")
                                         f.grdAutoCorrect.AddRow("adn;and")
                                         f.grdAutoCorrect.Row = 2
                                         f.cmdDeleteRow.PerformClick()
                                         f.cmdSave.PerformClick()
                                     End Sub)
            ' The change of pedal type asks before the key presets follow.
            steps.Answer(DialogResult.Yes, "Confirm Action")
            AppForms.Forms.frmSettings.ShowDialog()
            File.Delete(sDictionary)
            Assert.AreEqual(0, steps.Left)
        End Using

        Dim sLines() As String = File.ReadAllLines(TestUserFolder.AppFile("EasyTranscription.settings"))
        Assert.AreEqual("P B F", sKeys)
        ' Counting from 0, with the version at index 0: indexes 1 to 5 hold the pedal type, the
        ' dictionary file, two Y entries and the play key.
        Assert.AreEqual({"FS3-P/FS3-M", "C1Spell_en-GB.dct", "Y", "Y", "P"}, sLines.Skip(1).Take(5).ToArray())
        ' Index 15 holds the back single skip time and index 21 the forward key.
        Assert.AreEqual("3", sLines(15))
        Assert.AreEqual("Z", sLines(21))
        Assert.AreEqual({"teh", "the"}, File.ReadAllLines(TestUserFolder.AppFile("AutoCorrect.settings")))

        Dim main As frmMain = AppForms.Forms.frmMain
        main.TextControl1.Text = "teh"
        ' The main window, built after the save, is expected to find one error in "teh".
        Assert.AreEqual(1, main.C1SpellChecker.CheckControl(main.TextControl1, False, Nothing))
    End Sub

    <Test>
    Public Sub EmptiedBackSkipIsReportedWhenTheUserClicksSaveAndNothingIsSaved()
        TestUserFolder.SavedSettings("KEYBOARD")
        Dim sBefore As String = File.ReadAllText(TestUserFolder.AppFile("EasyTranscription.settings"))
        ' WndProc is protected, so reflection lets the button receive real mouse messages.
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim bFocusStaysInTheBox As Boolean
        Using steps As New DialogSteps
            steps.On(Of frmSettings)(Sub(f)
                                         f.txtBSingleSkipTime.Focus()
                                         f.txtBSingleSkipTime.Text = ""
                                         ' A click on Save as the button gets it (WM_LBUTTONDOWN, WM_LBUTTONUP): the box loses focus first.
                                         For Each iMsg As Integer In {&H201, &H202}
                                             ' LParam packs the point as x + y * 65536, here (5,
                                             ' 5) inside the button; WParam 1 is MK_LBUTTON, the
                                             ' left button down.
                                             wndProc.Invoke(f.cmdSave, New Object() {Message.Create(f.cmdSave.Handle, iMsg, New IntPtr(1), New IntPtr(5 + 5 * 65536))})
                                         Next
                                     End Sub)
            ' The error box is answered while the click is still running; then the form is checked
            ' to see where focus went.
            steps.Answer(DialogResult.OK, "Validation error")
            steps.On(Of frmSettings)(Sub(f)
                                         bFocusStaysInTheBox = f.ActiveControl Is f.txtBSingleSkipTime
                                         f.Close()
                                     End Sub)
            AppForms.Forms.frmSettings.ShowDialog()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.IsTrue(bFocusStaysInTheBox)
        ' The file is unchanged, so the refused Save wrote nothing.
        Assert.AreEqual(sBefore, File.ReadAllText(TestUserFolder.AppFile("EasyTranscription.settings")))
    End Sub

    <Test>
    Public Sub CloseBeforeAnySaveAsksFirst()
        TestUserFolder.NoSettings()
        Using steps As New DialogSteps
            ' With no settings saved, opening the dialog is expected to show the pedal choice
            ' first.
            steps.On(Of frmInitialInput)(Sub(f)
                                             f.optKeyboardMedia.Checked = True
                                             f.cmdSave.PerformClick()
                                         End Sub)
            steps.On(Of frmSettings)(Sub(f) f.cmdClose.PerformClick())
            ' No keeps the dialog open, so the next step finds it and closes it again; Yes then
            ' ends it.
            steps.Answer(DialogResult.No, "Confirm Exit")
            steps.On(Of frmSettings)(Sub(f) f.cmdClose.PerformClick())
            steps.Answer(DialogResult.Yes, "Confirm Exit")
            AppForms.Forms.frmSettings.ShowDialog()
            Assert.AreEqual(0, steps.Left)
        End Using

        ' Closing without a save leaves no settings file behind.
        Assert.IsFalse(File.Exists(TestUserFolder.AppFile("EasyTranscription.settings")))
    End Sub

    ' A time box without a check, emptied, is reported on Save, and nothing is saved.
    <Test>
    Public Sub EmptiedForwardIntervalIsReportedOnSaveAndNothingIsSaved()
        TestUserFolder.SavedSettings("KEYBOARD")
        Dim sBefore As String = File.ReadAllText(TestUserFolder.AppFile("EasyTranscription.settings"))
        Using steps As New DialogSteps
            steps.On(Of frmSettings)(Sub(f)
                                         ' The box is emptied without moving focus; only the click
                                         ' on Save brings the error.
                                         f.txtFMultipleSkipInterval.Text = ""
                                         f.cmdSave.PerformClick()
                                     End Sub)
            steps.Answer(DialogResult.OK, "Validation error")
            ' The form stays open after the error box, so this step finds it and closes it.
            steps.On(Of frmSettings)(Sub(f) f.Close())
            AppForms.Forms.frmSettings.ShowDialog()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.AreEqual(sBefore, File.ReadAllText(TestUserFolder.AppFile("EasyTranscription.settings")))
    End Sub
End Class
