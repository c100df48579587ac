Imports System.IO
Imports EasyTranscription

''' <summary>
''' The C1 stand-ins as EasyTranscription's forms use them: the settings combos (AddItem lists,
''' TextChanged on a pick, Text selecting an item) and the spell checker's auto-replace list.
''' </summary>
<TestFixture>
Public Class C1ControlTests

    <TearDown>
    Public Sub DropForms()
        TestUserFolder.DropForms()
    End Sub

    ' Picking another pedal type asks, then sets that type's keys in the three key lists.
    <Test>
    Public Sub PickingAPedalTypeSetsItsKeys()
        TestUserFolder.SavedSettings("KEYBOARD")
        Using f As New frmSettings, steps As New DialogSteps
            f.Show()
            Assert.AreEqual("KEYBOARD", f.cboPeddle.Text)
            steps.Answer(DialogResult.Yes, "Confirm Action")
            f.cboPeddle.SelectedIndex = f.cboPeddle.FindStringExact("FS3-P/FS3-M")
            Assert.AreEqual(0, steps.Left)
            Assert.AreEqual("P B F", f.cboPPKey.Text & " " & f.cboBKey.Text & " " & f.cboFKey.Text)
        End Using
    End Sub

    ' frmMain loads AutoCorrect.settings into the spell checker; a reload replaces the list.
    <Test>
    Public Sub SpellCheckReplacesTheAutoCorrectPairs()
        TestUserFolder.SavedSettings("KEYBOARD")
        Dim sFile As String = TestUserFolder.AppFile("AutoCorrect.settings")
        Dim spell As Reflection.MethodInfo = GetType(frmMain).GetMethod("cmdSpell_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using main As New frmMain
            File.WriteAllLines(sFile, {"teh", "the", "adn", "and"})
            main.frmMain_LoadSettings()
            File.WriteAllLines(sFile, {"adn", "and"})
            main.frmMain_LoadSettings()
            main.TextControl1.Text = "teh cat adn dog"
            spell.Invoke(main, {Nothing, EventArgs.Empty})
            Assert.AreEqual("teh cat and dog", main.TextControl1.Text)
        End Using
    End Sub
End Class
