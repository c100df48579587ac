Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The values grid (ucGrdGc) on the main window (panels by gauges) and on a range list whose
''' captions carry "&lt;="/"&gt;" limits, on a database made from the schema in a temp folder.
''' </summary>
<TestFixture>
Public Class GrdGcTests
    Private frm As frmMain

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    Private Function ItemID(ByVal iGcID As Integer, ByVal sRef As String) As String
        Return StartDb.Exec(frm.cn, "SELECT GcItemID FROM GcItem WHERE GcID = " & iGcID & " AND Ref = '" & sRef & "'").ToString
    End Function

    ' Job 1: a row added for the front, the back picked and a value typed; the front row is cut,
    ' pasted below the back and a blank row inserted above it; the read-backs skip that blank.
    <Test>
    Public Sub ValuesGrid_AddPickTypeCutPasteInsert_ReadsBackWhatItShows()
        frm = StartDb.ShowMain()
        Dim uc As ucGrdGc = StartDb.OnTab(frm.ucGrdGc1)
        Dim g As C1TrueDBGrid = uc.grdGc
        Assert.That({g.Columns(3).Caption, g.Columns(4).Caption, g.Columns(5).Caption}, [Is].EqualTo({"12 gauge", "14 gauge", "7 gauge"}))
        uc.grdGc_Clear()
        uc.set_grdGc_AddRow(0, ItemID(3, "FR"), ItemID(7, "14") & ";5")
        uc.grdGc_TidyAfterAdd()
        GrdUser.Pick(g, uc.cboGc, 1, 0)
        GrdUser.Type(g, 1, 3, "007.50")
        Assert.That(GrdUser.Cells(g, 2), [Is].EqualTo({"Front", "Back", "", ""}))
        Assert.That({g(0, 4), g(1, 3)}, [Is].EqualTo({"5", "7.5"}))

        g.Row = 0
        uc.cmdCut.PerformClick()
        g.Row = 1
        uc.cmdPaste.PerformClick()
        uc.cmdInsAbove.PerformClick()
        Assert.That(GrdUser.Cells(g, 1).Take(3), [Is].EqualTo({"BK", "", "FR"}))
        Assert.That(uc.get_grdGc_RowCount(), [Is].EqualTo(1))
        Assert.That(uc.grdGc_get_YRefs(), [Is].EqualTo("BK;FR"))
        Assert.That(uc.grdGc_get_Single_Row(False, "", 0), [Is].EqualTo(ItemID(7, "12") & ";7.5"))
        Assert.That(uc.grdGc_get_Single_Row(False, "FR", -1), [Is].EqualTo(ItemID(7, "14") & ";5"))
        Assert.That(uc.grdGc_get_Single_RowRef(0), [Is].EqualTo(ItemID(3, "BK")))
    End Sub

    ' "<= From" may not exceed the next column; a cleared cell is not compared. Rows are named as
    ' YSel says (ID here, XSel is Ref), and the first listed row with the value wins over "DF".
    <Test>
    Public Sub ValuesGrid_ChecksTheLimit_AndReadsTheFirstListedRow()
        frm = StartDb.ShowMain("INSERT INTO Gc (GcID, Ref, Descr) VALUES (30, 'RNG', 'Range'); " & _
            "INSERT INTO GcItem (GcID, Ref, Descr) VALUES (30, 'A', '<= From'), (30, 'B', '> To')")
        Dim uc As New ucGrdGc With {.Size = New Size(900, 200)}
        Dim g As C1TrueDBGrid = uc.grdGc
        frm.tabGroups.SelectedTab.Controls.Add(uc)
        uc.BringToFront()
        uc.ucGrdGc_Configure("0;RNG;SYS_PAN;;1;Ref;Ref;Ref;;N;Y;Panel;Range", frm.cn)
        uc.set_grdGc_AddRow(0, ItemID(3, "FR"), "B;9;A;5")
        uc.grdGc_TidyAfterAdd()
        g(0, 3) = "1"
        Assert.That(uc.grdGc_get_Single_RowRef(1), [Is].EqualTo(ItemID(3, "FR")))
        Assert.That(uc.grdGc_get_Single_Value(False, "FR;DF", "A"), [Is].EqualTo("5"))

        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 1, 3, "12")), [Is].EqualTo("Error"))
        Assert.That({g.Row, g.Col}, [Is].EqualTo({1, 3}))
        Assert.That(StartDb.AnswerMsgBox(DialogResult.OK, Sub() GrdUser.Type(g, 1, 3, "")), [Is].Null)
        Assert.That(uc.grdGc_get_Single_Value(True, "FR;DF", "A"), [Is].EqualTo("1"))
    End Sub
End Class
