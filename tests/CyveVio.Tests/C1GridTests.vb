Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' What the programs' grid jobs take from the grid stand-in beyond the other fixtures: rows the
''' user selected with the record selectors, cut and pasted together, and the row styles a
''' control gives as the grid paints.
''' </summary>
<TestFixture>
Public Class C1GridTests
    Inherits UcDbFixture

    ' Two selected sizes are cut in one go, the rows below close up, and a paste puts both back
    ' in their order above the current row.
    <Test>
    Public Sub SelectedRows_AreCutTogether_AndPastedInTheirOrder()
        Dim uc As ucSzRef = Shown(New ucSzRef)
        uc.ucSzRef_Configure(1, "Sizes", "S#a;M#b;L#c;XL#d", cn)
        uc.grdSz.SelectedRows.Add(0)
        uc.grdSz.SelectedRows.Add(2)
        uc.cmdCut.PerformClick()
        Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo("M#B;XL#D"))
        Assert.That(uc.grdSz.SelectedRows.Count, [Is].EqualTo(0))
        uc.grdSz.Row = 1
        uc.cmdPaste.PerformClick()
        Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo("M#B;S#A;L#C;XL#D"))
    End Sub

    ' The panel rows paint in italics while the question before editing an inherited list waits.
    <Test>
    Public Sub PanelRows_PaintItalic_WhileTheEditQuestionWaits()
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucGrdPan = frm.ucGrdPan1
            Dim sFr As String = oSql("SELECT GcItemID FROM GcItem WHERE GcID = 3 AND Ref = 'FR'").ToString
            uc.grdPan_Clear()
            uc.grdPan_iLoad(0, "SC", "Edit the inherited panels?", cn)
            uc.grdPan_AddRow(sFr & ";1;2;0;;0;0;0;;", cn)
            Assert.That(PaintedFont(uc.grdPan, 0).Italic, [Is].True)
            uc.grdPan_iLoad(0, "SC", "", cn)
            Assert.That(PaintedFont(uc.grdPan, 0).Italic, [Is].False)
        End Using
    End Sub

    ''' <summary>The font cell (iRow, 1) gets when the inner grid paints it.</summary>
    Private Function PaintedFont(ByVal grd As C1TrueDBGrid, ByVal iRow As Integer) As Font
        Dim dgv As DataGridView = grd.Controls.OfType(Of DataGridView).First
        Dim e As New DataGridViewCellFormattingEventArgs(1, iRow, Nothing, GetType(String), New DataGridViewCellStyle With {.Font = dgv.Font})
        GetType(DataGridView).GetMethod("OnCellFormatting", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {e})
        Return e.CellStyle.Font
    End Function

    ' All twenty sizes filled: two selected sizes are cut, and the last size is left once.
    <Test>
    Public Sub SelectedRows_CutFromAFullList_LeaveTheLastSizeOnce()
        Dim uc As ucSzRef = Shown(New ucSzRef)
        uc.ucSzRef_Configure(0, "Sizes", String.Join(";", Enumerable.Range(1, 20).Select(Function(i) "S" & i)), cn)
        uc.grdSz.SelectedRows.Add(0)
        uc.grdSz.SelectedRows.Add(2)
        uc.cmdCut.PerformClick()
        Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo(String.Join(";", Enumerable.Range(1, 20).Where(Function(i) i <> 1 And i <> 3).Select(Function(i) "S" & i))))
    End Sub
End Class
