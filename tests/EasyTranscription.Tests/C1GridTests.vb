Imports System.IO
Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>
''' The auto-correct grid of the settings dialog (a grid stand-in that allows adding rows): the
''' saved list comes back into it, and a correction the user types into its empty last line is
''' saved after it.
''' </summary>
<TestFixture>
Public Class C1GridTests

    <TearDown>
    Public Sub DropForms()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub SavedCorrections_AreListed_AndOneTypedIntoTheNewLineIsSavedAfterThem()
        TestUserFolder.SavedSettings("KEYBOARD")
        File.WriteAllLines(TestUserFolder.AppFile("AutoCorrect.settings"), {"teh", "the"})
        Dim sListed As String = Nothing
        Using steps As New DialogSteps
            steps.On(Of frmSettings)(Sub(f)
                                         Dim g As C1.Win.C1TrueDBGrid.C1TrueDBGrid = f.grdAutoCorrect
                                         sListed = g.RowCount & ":" & g(0, 0).ToString & ">" & g(0, 1).ToString
                                         f.tabCongfig.SelectedIndex = 1
                                         Dim dgv As DataGridView = g.Controls.OfType(Of DataGridView).First
                                         dgv.CurrentCell = dgv(0, g.RowCount)
                                         TypeAndTab(dgv, "adn")
                                         TypeAndTab(dgv, "and")
                                         f.cmdSave.PerformClick()
                                     End Sub)
            AppForms.Forms.frmSettings.ShowDialog()
            Assert.AreEqual(0, steps.Left)
        End Using

        Assert.AreEqual("1:teh>the", sListed)
        Assert.AreEqual({"teh", "the", "adn", "and"}, File.ReadAllLines(TestUserFolder.AppFile("AutoCorrect.settings")))
    End Sub

    ''' <summary>The user types s into the current cell and presses Tab.</summary>
    Private Sub TypeAndTab(ByVal dgv As DataGridView, ByVal s As String)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = s
        GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {Keys.Tab})
    End Sub
End Class
