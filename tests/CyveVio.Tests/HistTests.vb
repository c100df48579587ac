Imports CyveVio

''' <summary>ucHist on the main window's chart: CmpHist entries, their text, delete, new and print.</summary>
<TestFixture>
Public Class HistTests
    Inherits UcDbFixture

    Private Sub AddEntry(ByVal iID As Integer, ByVal sTime As String, ByVal oDescr As Object)
        oSql("INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) VALUES ('SC', ?, ?, 1, 'OLD', ?)", iID, sTime, oDescr)
    End Sub

    <Test>
    Public Sub History_ListsTheChartsEntries_ShowsThePickedText_AndDeletesThem()
        AddEntry(1, "2024/03/02 10:00:00", "second")
        AddEntry(1, "2024/03/01 09:00:00", "first")
        AddEntry(2, "2024/03/01 09:00:00", "other chart")
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucHist = frm.ucHist1
            Assert.That(uc.Parent.Text, [Is].EqualTo("History * "))
            Assert.That(uc.grdHist.RowCount, [Is].EqualTo(2))
            Assert.That(uc.grdHist(0, 2), [Is].EqualTo("ADM"))
            Assert.That(CDate(uc.grdHist(0, 0)), [Is].EqualTo(#3/1/2024 9:00:00 AM#))
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("first"))
            uc.grdHist.Row = 1
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("second"))

            uc.HistDelete("SC", "1", cn)
            Assert.That(uc.sHistLoad("SC", "1", True, True, cn), [Is].EqualTo("History"))
            Assert.That(uc.grdHist.RowCount, [Is].EqualTo(0))
            Assert.That(oSql("SELECT COUNT(*) FROM CmpHist"), [Is].EqualTo(1))
        End Using
    End Sub

    ' New asks the host for the text and the host writes the entry; both prints reach the host's
    ' print dialog, the single one with the picked entry's text in the control's Tag.
    <Test>
    Public Sub NewAndPrint_GoThroughTheHost()
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucHist = OnTab(frm.ucHist1)
            Assert.That(sAnswer("OK", "new note", Sub() uc.cmdHistNew.PerformClick()), [Is].EqualTo("History"))
            Assert.That(uc.Parent.Text, [Is].EqualTo("History * "))
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("new note"))
            Assert.That(uc.grdHist(0, 3), [Is].EqualTo("SC1"))

            Assert.That(sAnswer("Cancel", Nothing, Sub() uc.cmdPrintThis.PerformClick()), [Is].EqualTo("Print"))
            Assert.That(uc.Tag, [Is].EqualTo("new note"))
            Assert.That(sAnswer("Cancel", Nothing, Sub() uc.cmdHistPrint.PerformClick()), [Is].EqualTo("Print"))
        End Using
    End Sub

    ' An entry whose text is NULL loads as an empty text; without save and print rights the buttons go.
    <Test>
    Public Sub NullTextInTheFirstRow_LoadsEmpty_AndRightsHideTheButtons()
        AddEntry(5, "2024/03/01 09:00:00", DBNull.Value)
        Dim uc As ucHist = Shown(New ucHist)
        Assert.That(uc.sHistLoad("SC", "5", False, False, cn), [Is].EqualTo("History * "))
        Assert.That(uc.txtHistDescr.Text, [Is].Empty)
        Assert.That(uc.cmdHistNew.Visible Or uc.cmdHistPrint.Visible Or uc.cmdPrintThis.Visible, [Is].False)
    End Sub

    ' A chart without entries, loaded after one with an entry, leaves the text pane empty.
    <Test>
    Public Sub ChartWithoutEntries_AfterOneWithAnEntry_LeavesThePaneEmpty()
        AddEntry(1, "2024/03/01 09:00:00", "first")
        Dim uc As ucHist = Shown(New ucHist)
        uc.sHistLoad("SC", "1", True, True, cn)
        Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("first"))
        Assert.That(uc.sHistLoad("SC", "2", True, True, cn), [Is].EqualTo("History"))
        Assert.That(uc.txtHistDescr.Text, [Is].Empty)
    End Sub
End Class
