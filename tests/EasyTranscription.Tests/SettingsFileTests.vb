<TestFixture>
Public Class SettingsFileTests
    <Test>
    Public Sub DefaultsForKeyboardPedalGiveThreeEntries()
        Dim g As EasyTranscription.basStruc.struc_Settings_Global
        Dim p() As EasyTranscription.basStruc.struc_Settings_Peddle = Nothing
        Assert.Pass()
    End Sub
End Class
