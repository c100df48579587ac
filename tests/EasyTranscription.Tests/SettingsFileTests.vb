Imports System.IO
Imports EasyTranscription

''' <summary>
''' The settings file that basStrucCode writes and reads: 27 lines, read back only when the first
''' line is version "1".
''' </summary>
<TestFixture>
Public Class SettingsFileTests

    <SetUp>
    Public Sub FolderWithoutSettings()
        ' Each test starts with the program's folder present and no settings file.
        TestUserFolder.NoSettings()
    End Sub

    <Test>
    Public Sub SaveThenLoadGivesBackTheGlobalEntriesAndAllThreePedals()
        Dim g As New basStruc.struc_Settings_Global
        Dim p() As basStruc.struc_Settings_Peddle = Nothing
        ' With no file, Load fills g and p with the presets of the pedal type passed. p starts as
        ' Nothing, so Load creates the array.
        basStrucCode.struc_Settings_Load(g, p, "FS3-P/FS3-M")
        ' One change in each of the three pedal entries, so a mix-up between entries shows in the
        ' comparison.
        p(0).bToggle = False
        p(1).sKey = "Q"
        p(2).rMultipleSkipInterval = 1.5
        basStrucCode.struc_Settings_Save(g, p)

        Dim g2 As New basStruc.struc_Settings_Global
        Dim p2() As basStruc.struc_Settings_Peddle = Nothing
        ' Loading with another pedal type shows the saved file wins over the KEYBOARD presets.
        basStrucCode.struc_Settings_Load(g2, p2, "KEYBOARD")

        Assert.AreEqual(27, File.ReadAllLines(TestUserFolder.AppFile("EasyTranscription.settings")).Length)
        Assert.AreEqual(g, g2)
        Assert.AreEqual(p, p2)
    End Sub

    <Test>
    Public Sub FileOfAnotherVersionLeavesTheCallersValues()
        ' These are 27 lines like a saved file's, but the first line is version "2".
        Dim sLines As New List(Of String) From {"2", "FS3-P/FS3-M", "C1Spell_de-DE.dct"}
        sLines.AddRange(Enumerable.Repeat("Y", 24))
        File.WriteAllLines(TestUserFolder.AppFile("EasyTranscription.settings"), sLines)
        Dim g As New basStruc.struc_Settings_Global
        g.sPeddleType = "KEYBOARD"
        Dim p(2) As basStruc.struc_Settings_Peddle
        p(1).sKey = "F11"

        ' Only the version is taken from the file. The caller's pedal type and keys stay, and
        ' bShift stays False despite the Y lines.
        basStrucCode.struc_Settings_Load(g, p)

        Assert.AreEqual("2", g.sVersion)
        Assert.AreEqual("KEYBOARD", g.sPeddleType)
        Assert.AreEqual("F11", p(1).sKey)
        Assert.IsFalse(p(1).bShift)
    End Sub
End Class
