Imports CyveVio

''' <summary>
''' ucSelGrd on the main window: the security groups with tick boxes (mode 1) and the garment
''' components with an area each (mode 2), loaded from a saved selection and read back.
''' </summary>
<TestFixture>
Public Class SelGrdTests
    Inherits UcDbFixture

    <Test>
    Public Sub SecurityGroups_TickTheSavedOnes_AndGiveTheTickedIds()
        For Each s As String In {"B", "A", "C"}
            oSql("INSERT INTO SecGrp (Ref, Descr) VALUES (?, ?)", s, "Group " & s)
        Next
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucSelGrd = frm.ucSelGrd2
            Assert.That(uc.grdSel.RowCount, [Is].EqualTo(3))
            ' Refs go in as B, A, C, yet row 0 shows "A" in column 2, so the group grid is ordered
            ' by Ref. Loading ",2,3," ticks row 0, so A, inserted second, holds ID 2.
            Assert.That(uc.grdSel(0, 2), [Is].EqualTo("A"))
            ' The saved selection is wrapped in commas (",2,3,"), while sGridSelected gives back
            ' the bare list "2,3".
            uc.loadGridsSelection(",2,3,")
            Assert.That(uc.grdSel(0, uc.iNewCol), [Is].True)
            Assert.That(uc.sGridSelected(), [Is].EqualTo("2,3"))
            ' Row 1 is B with ID 1, so ticking it and clearing A (ID 2) turns "2,3" into "1,3".
            uc.grdSel(1, uc.iNewCol) = True
            uc.grdSel(0, uc.iNewCol) = False
            Assert.That(uc.sGridSelected(), [Is].EqualTo("1,3"))
        End Using
    End Sub

    <Test>
    Public Sub Components_TakeAnAreaEach_AndGiveItemAreaPairs()
        oSql("INSERT INTO GrmCmpArea (GrmCmpAreaID, Ref, Descr) VALUES (2, 'KNT', 'Knitting')")
        Dim iFb As Integer = oSql("SELECT GcItemID FROM GcItem WHERE GcID = 2 AND Ref = 'FB'")
        Dim iSc As Integer = oSql("SELECT GcItemID FROM GcItem WHERE GcID = 2 AND Ref = 'SC'")
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucSelGrd = frm.ucSelGrd1
            ' The seven component rows come from the shipped schema, with FB in row 0; that is why
            ' setting row 0's area gives iFb's pair.
            Assert.That(uc.grdSel.RowCount, [Is].EqualTo(7))
            Assert.That(uc.grdSel(0, 2), [Is].EqualTo("FB"))
            uc.loadGridsSelection("," & iSc & ":2,")
            Assert.That(uc.sGridSelected(), [Is].EqualTo(iSc & ":2"))
            ' Pairs are "GcItemID:area". After this line both FB and SC carry an area, so two
            ' pairs are read back.
            uc.grdSel(0, uc.iNewCol) = 1
            Assert.That(uc.sGridSelected(), [Is].EqualTo(iFb & ":1," & iSc & ":2"))
            ' The inner DataGridView is indexed (column, row), the reverse of grdSel. Its
            ' FormattedValue shows area 1 by its description, "General", and a row with no area as
            ' "Use default area".
            Dim dgv As DataGridView = uc.grdSel.Controls.OfType(Of DataGridView).First
            Assert.That(dgv(uc.iNewCol, 0).FormattedValue, [Is].EqualTo("General"))
            Assert.That(dgv(uc.iNewCol, 1).FormattedValue, [Is].EqualTo("Use default area"))
        End Using
    End Sub

    ' A tick box set to the value it already has (ticked twice before the update) keeps that value.
    <Test>
    Public Sub SecurityGroups_ATickCommittedUnchanged_KeepsTheSelection()
        For Each s As String In {"B", "A", "C"}
            oSql("INSERT INTO SecGrp (Ref, Descr) VALUES (?, ?)", s, "Group " & s)
        Next
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucSelGrd = frm.ucSelGrd2
            uc.loadGridsSelection(",2,3,")
            ' Row 0 (A, ID 2) was already ticked by loading ",2,3,".
            uc.grdSel(0, uc.iNewCol) = True
            Assert.That(uc.sGridSelected(), [Is].EqualTo("2,3"))
        End Using
    End Sub
End Class
