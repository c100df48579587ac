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
        Dim uc As ucGrdGc = frm.ucGrdGc1
        Dim g As C1TrueDBGrid = uc.grdGc
        frm.tabGroups.SelectedTab = CType(uc.Parent, TabPage)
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

''' <summary>The user at a grid of the stand-in: a pick from a column's dropdown, typing into a cell.</summary>
Friend Module GrdUser
    Private ReadOnly wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private ReadOnly dialogKey As Reflection.MethodInfo = GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Friend Function Cells(ByVal g As C1TrueDBGrid, ByVal iCol As Integer) As String()
        Return Enumerable.Range(0, g.RowCount).Select(Function(i) g(i, iCol).ToString).ToArray
    End Function

    ''' <summary>Goes to the cell (split 0 for Ref and Descr) and starts editing it.</summary>
    Private Function Enter(ByVal g As C1TrueDBGrid, ByVal iRow As Integer, ByVal iCol As Integer) As DataGridView
        Enter = g.Controls.OfType(Of DataGridView).First
        g.SplitIndex = If(iCol < 3, 0, 1)
        g.Row = iRow
        g.Col = iCol
        Application.DoEvents()
        Enter.BeginEdit(True)
    End Function

    ''' <summary>Types s into the cell and presses Tab.</summary>
    Friend Sub Type(ByVal g As C1TrueDBGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal s As String)
        Dim dgv As DataGridView = Enter(g, iRow, iCol)
        dgv.EditingControl.Text = s
        dialogKey.Invoke(dgv, New Object() {Keys.Tab})
        Application.DoEvents()
    End Sub

    ''' <summary>Opens the dropdown of column 1 in row iRow, clicks its row iItem, then presses Enter.</summary>
    Friend Sub Pick(ByVal g As C1TrueDBGrid, ByVal dd As C1TrueDBDropdown, ByVal iRow As Integer, ByVal iItem As Integer)
        Dim dgv As DataGridView = Enter(g, iRow, 1)
        Dim ddv As DataGridView = dd.Controls.OfType(Of DataGridView).First
        Dim rc As Rectangle = ddv.GetCellDisplayRectangle(0, iItem, False)
        For Each iMsg As Integer In {&H201, &H202}
            wndProc.Invoke(ddv, New Object() {Message.Create(ddv.Handle, iMsg, New IntPtr(1), New IntPtr(rc.Left + 3 + (rc.Top + 3) * 65536))})
        Next
        dialogKey.Invoke(dgv, New Object() {Keys.Enter})
        Application.DoEvents()
    End Sub
End Module
