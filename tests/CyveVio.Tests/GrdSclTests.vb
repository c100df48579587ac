Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The scaler grid (ucGrdScl) in its four modes as the main window sets them up, on a database
''' made from the schema in a temp folder (scalers A, B, C and D shown as "NW").
''' </summary>
<TestFixture>
Public Class GrdSclTests
    Private frm As frmMain

    <SetUp>
    Public Sub SetUp()
        frm = StartDb.ShowMain(StartDb.co_sCharts)
    End Sub

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    ' Job 2, mode 0: rows added and picked, sorted by position, the first cut and pasted lower, a
    ' row inserted below it; a row reads back with the scaler's code (D), not its name (NW).
    <Test>
    Public Sub Group_AddPickSortCutPasteInsert_ReadsRowsBack()
        Dim uc As ucGrdScl = frm.ucGrdScl1
        Dim g As C1TrueDBGrid = StartDb.OnTab(uc).grdScl
        Assert.That(uc.lblScl.Text, [Is].EqualTo(frm.tabGroups.SelectedTab.Text))
        uc.set_grdScl_AddRow(0, "C", "")
        uc.set_grdScl_AddRow(1, "D", "")
        uc.grdScl_TidyAfterAdd()
        GrdUser.Pick(g, uc.cboScl, 2, 0)
        GrdUser.Type(g, 3, 1, "b")
        Assert.That(GrdUser.Cells(g, 2).Take(4), [Is].EqualTo({"Sleeve length", "Neck width", "Chest width", "Body length"}))
        uc.cmdSort.PerformClick()
        Assert.That(GrdUser.Cells(g, 1).Take(4), [Is].EqualTo({"A", "B", "C", "NW"}))

        g.Row = 0
        uc.cmdCut.PerformClick()
        g.Row = 2
        uc.cmdPaste.PerformClick()
        uc.cmdInsBelow.PerformClick()
        Assert.That(GrdUser.Cells(g, 1).Take(5), [Is].EqualTo({"B", "C", "A", "", "NW"}))
        Assert.That(uc.get_grdScl_RowCount(), [Is].EqualTo(3))
        Assert.That(uc.get_grdScl_SingleRow(3), [Is].EqualTo("4;D;Neck width;"))
    End Sub

    ' Job 2, modes 1 to 3: a plus tolerance under the minus one, a maximum under the minimum are
    ' refused; a factor that is no number becomes 0; a saved chart reports the bad tolerance row.
    <Test>
    Public Sub TolerancesFactorsSearch_CheckValuesPerMode()
        Dim g As C1TrueDBGrid = StartDb.OnTab(frm.ucGrdSclTol).grdScl
        GrdUser.Pick(g, frm.ucGrdSclTol.cboScl, 0, 1)
        GrdUser.Type(g, 0, 4, "-0.5")
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 0, 5, "-1")), [Is].EqualTo("Error"))
        GrdUser.Type(g, 0, 5, "0.5")
        Assert.That(frm.ucGrdSclTol.get_grdScl_SingleRow(0), [Does].StartWith("2;B;Body length;0;-0.5;0.5;"))
        frm.ucGrdSclTol.set_grdScl_AddRow(0, "C", "0;0.5;0.2")
        frm.ucGrdSclTol.grdScl_TidyAfterAdd()
        Assert.That(frm.ucGrdSclTol.sGrdScl_ValidateForSave(), [Is].EqualTo("There is an error with the following scalers: C" & vbNewLine))
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() frm.ucStdCmd1.cmdSave.PerformClick()), [Is].EqualTo("Error"))

        g = StartDb.OnTab(frm.ucGrdSclFact).grdScl
        frm.ucGrdSclFact.set_grdScl_AddRow(0, "B", "1;2.5")
        GrdUser.Type(g, 0, 4, "x")
        Assert.That(GrdUser.Cells(g, 4), [Is].EqualTo({"0", "2.5", "", ""}))

        g = StartDb.OnTab(frm.ucGrdSclSea).grdScl
        frm.ucGrdSclSea.set_grdScl_AddRow(0, "D", "5;")
        frm.ucGrdSclSea.grdScl_TidyAfterAdd()
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 0, 4, "3")), [Is].EqualTo("Error"))
        GrdUser.Type(g, 0, 4, "8")
        Assert.That(frm.ucGrdSclSea.get_grdScl_SingleRow(0), [Is].EqualTo("4;D;Neck width;5;8;"))
    End Sub

    ' A scaler already in the grid is refused and the cursor stays; a second length with the first
    ' one empty is taken (the first pair then covers every length).
    <Test>
    Public Sub RefusesADuplicateScaler_AndTakesLength2WithLength1Empty()
        Dim g As C1TrueDBGrid = StartDb.OnTab(frm.ucGrdSclTol).grdScl
        frm.ucGrdSclTol.set_grdScl_AddRow(0, "A", "0;-1;1")
        frm.ucGrdSclTol.grdScl_TidyAfterAdd()
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 1, 1, "a")), [Is].EqualTo("Error"))
        Assert.That({g.Row, g.Col}, [Is].EqualTo({1, 1}))
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 0, 9, "50")), [Is].Null)
        Assert.That(g(0, 9), [Is].EqualTo("50"))
    End Sub
End Class
