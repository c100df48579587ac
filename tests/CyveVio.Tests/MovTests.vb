Imports CyveVio

''' <summary>
''' The navigator (ucMov) over the main window's size charts: the list, the moves and the IDs they
''' pass to the host, the last record, and the question asked while a change is unsaved.
''' </summary>
<TestFixture>
Public Class MovTests
    Private frm As frmMain
    Private iIds As List(Of Integer)

    <SetUp>
    Public Sub SetUp()
        frm = StartDb.ShowMain(StartDb.co_sCharts)
        iIds = New List(Of Integer)
        AddHandler frm.ucMov1.ucMov_cboMov_RowChange, Sub(s, e, iID) iIds.Add(iID)
    End Sub

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    Private Function ScID(ByVal sRef As String) As Integer
        Return StartDb.Exec(frm.cn, "SELECT ScID FROM Sc WHERE Ref = '" & sRef & "'")
    End Function

    <Test>
    Public Sub Navigator_ListsTheCharts_GreysInactive_AndMovesWithTheirIds()
        Dim cbo As C1.Win.C1List.C1Combo = frm.ucMov1.cboMov
        Assert.That(cbo.ListCount, [Is].EqualTo(3))
        Assert.That(StartDb.RowColor(cbo, 0).ToArgb, [Is].EqualTo(Color.LightGray.ToArgb))
        Assert.That(StartDb.RowColor(cbo, 1).ToArgb, [Is].Not.EqualTo(Color.LightGray.ToArgb))
        frm.ucMov1.cmdMovLast.PerformClick()
        frm.ucMov1.cmdMovPrev.PerformClick()
        frm.ucMov1.cmdMovFirst.PerformClick()
        frm.ucMov1.cmdMovNext.PerformClick()
        Assert.That(iIds, [Is].EqualTo({ScID("VEST"), ScID("JUMPER"), ScID("CARDIGAN"), ScID("JUMPER")}))
        Assert.That(frm.iScID, [Is].EqualTo(ScID("JUMPER")))
        Assert.That(frm.ucCboGc1.GetcboGC_Text, [Is].EqualTo("MAIN"))
    End Sub

    <Test>
    Public Sub Navigator_PastTheLastChart_StaysWithoutRowChange()
        frm.ucMov1.cmdMovLast.PerformClick()
        frm.ucMov1.cmdMovNext.PerformClick()
        Assert.That(iIds, [Is].EqualTo({ScID("VEST")}))
        Assert.That(frm.ucMov1.get_cboMov_Text, [Is].EqualTo("VEST"))
    End Sub

    ' Picking another division marks the chart changed; the navigator then asks before moving.
    <Test>
    Public Sub Navigator_WithAnUnsavedChange_AsksBeforeMoving()
        frm.ucCboGc1.SetcboGC_SelectedValue(StartDb.Exec(frm.cn, "SELECT DvnID FROM Dvn WHERE Ref = 'MAIN'"))
        Assert.That(StartDb.AnswerMsgBox(DialogResult.No, Sub() frm.ucMov1.cmdMovNext.PerformClick()), [Is].EqualTo(basFrmTran.lngReturnTxt("GBR", 323, frm.cn)))
        Assert.That(frm.sScRef, [Is].EqualTo("CARDIGAN"))
        StartDb.AnswerMsgBox(DialogResult.Yes, Sub() frm.ucMov1.cmdMovNext.PerformClick())
        Assert.That(frm.sScRef, [Is].EqualTo("JUMPER"))
        Assert.That(frm.ucMov1.Tag, [Is].Empty)
        Assert.That(StartDb.AnswerMsgBox(DialogResult.Yes, Sub() frm.ucMov1.cmdMovNext.PerformClick()), [Is].Null)
    End Sub

    ' A list without Act after one with it draws every row plainly.
    <Test>
    Public Sub Navigator_ReloadedWithoutAct_DrawsRowsPlain()
        frm.ucMov1.movLoad(frm.cn, "Sc", "SELECT Sc.ScID AS ID, Sc.Ref AS Ref FROM Sc ORDER BY Sc.Ref")
        Assert.That(StartDb.RowColor(frm.ucMov1.cboMov, 0).ToArgb, [Is].Not.EqualTo(Color.LightGray.ToArgb))
    End Sub
End Class
