Imports CyveVio

''' <summary>
''' CyveVio's start: the main window on a database that basDb.cnOpenDb creates from the shipped
''' schema in a temp folder (StartDb, in TestSupport.vb).
''' </summary>
<TestFixture>
Public Class StartTests

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(Nothing)
    End Sub

    <Test>
    Public Sub MainWindow_OpensOnANewDatabase_ThenOnTheExistingOne()
        Dim frm As frmMain = StartDb.ShowMain()
        Assert.That(IO.File.Exists(CyveVio.My.MySettings.Default.DbPath))
        Assert.That(frm.iScID, [Is].EqualTo(0))
        Assert.That(StartDb.AllControls(frm).OfType(Of UserControl).Select(Function(c) c.GetType).Where(Function(t) t.Assembly Is GetType(frmMain).Assembly).Distinct.Count, [Is].EqualTo(11))
        StartDb.Exec(frm.cn, StartDb.co_sCharts)
        frm.Close()

        frm = StartDb.NewMain()
        Assert.That(frm.sScRef, [Is].EqualTo("CARDIGAN"))
        Assert.That(frm.ucCboGc1.GetcboGC_Text, [Is].EqualTo("OLD"))
        Assert.That(frm.ucMov1.get_cboMov_Text, [Is].EqualTo("CARDIGAN"))
        frm.Close()
    End Sub

    ' A new user's first chart: with none shown, Save asks its Ref; the sizes typed give its Nos,
    ' the user's division its Dvn, and the navigator lists it.
    <Test>
    Public Sub Save_OnANewDatabase_MakesTheFirstChart()
        Dim frm As frmMain = StartDb.ShowMain()
        Assert.That(StartDb.sAnswer("Cancel", Nothing, Sub() frm.ucStdCmd1.cmdSave.PerformClick()), [Is].EqualTo("Add"))
        Assert.That(StartDb.Exec(frm.cn, "SELECT COUNT(*) FROM Sc"), [Is].EqualTo(0))
        StartDb.OnTab(frm.ucSzRef1).grdSz(0, 0) = "S"
        frm.ucSzRef1.grdSz(1, 0) = "M"
        StartDb.sAnswer("OK", "JUMPER", Sub() frm.ucStdCmd1.cmdSave.PerformClick())
        Assert.That(StartDb.Exec(frm.cn, "SELECT Ref || Nos || Dvn FROM Sc WHERE ScID = ?", frm.iScID), [Is].EqualTo("JUMPER2MAIN"))
        Assert.That(frm.ucMov1.get_cboMov_Text, [Is].EqualTo("JUMPER"))
        Assert.That(frm.ucStdCmd1.cmdSaveAs.Enabled)
        frm.Close()
    End Sub
End Class
