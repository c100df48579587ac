Imports CyveVio

''' <summary>
''' The C1 stand-ins as CyveVio's user controls use them: the code-list combo and navigator
''' (C1Combo rows, RowChange, FetchRowStyle, BeforeOpen) and the toolbar buttons (DoubleClick),
''' on a database that basDb.cnOpenDb creates in a temp folder (UcDbFixture).
''' </summary>
<TestFixture>
Public Class C1ControlTests
    Inherits UcDbFixture

    ' Loading picks the first row (Bookmark 0); picking by value and clearing go through the same
    ' combo, and each pick reaches the host with the side box already filled.
    <Test>
    Public Sub CboGc_PicksByBookmarkAndValue_AndTellsTheHost()
        Dim uc As New ucCboGc
        Dim sSeen As New List(Of String)
        AddHandler uc.ucCboGc_RowChange, Sub(s, e) sSeen.Add(uc.GetcboGC_Text() & "|" & uc.GettxtGcDescr_Value())
        uc.loadCboGc(1, 0, "", False, False, "Code list", "", cn)
        Assert.That(uc.lblGc.Text, [Is].EqualTo("Code list"))
        Assert.That(sSeen.Count, [Is].EqualTo(1))
        Assert.That(uc.GetCboGC_ID(), [Is].EqualTo(uc.GetcboGC_SelectedValue()).And.GreaterThan(0))

        Dim iGa As Integer = basFrmTran.get_iGcID("SITE_GEN_GA", cn)
        uc.SetcboGC_SelectedValue(iGa)
        Assert.That(uc.GetcboGC_SelectedValue(), [Is].EqualTo(iGa))
        Assert.That(sSeen.Last, [Does].StartWith("SITE_GEN_GA|").And.Not.EndWith("|"))
        Assert.That(sSeen.Count, [Is].EqualTo(2))

        uc.SetcboGC_SelectedValue(0)
        Assert.That(uc.GetcboGC_SelectedValue(), [Is].EqualTo(0))
        Assert.That(uc.GettxtGcDescr_Value(), [Is].Empty)
        Assert.That(sSeen.Count, [Is].EqualTo(2))
    End Sub

    ' With an Act column the list asks for row styles; ucCboGc greys the inactive rows.
    <Test>
    Public Sub CboGc_GreysInactiveRowsInTheOpenList()
        Dim aNew(0) As struc_GcItem
        aNew(0).sRef = "99" : aNew(0).sDescr = "old gauge" : aNew(0).sAct = "0" : aNew(0).sMK6Info = ""
        basStrucCode.struc_GcItem_iSave("SITE_GEN_GA;", aNew, cn)
        Dim uc As ucCboGc = Shown(New ucCboGc)
        uc.loadCboGc(9, 0, "SITE_GEN_GA", False, True, "", "", cn)
        uc.SetcboGC_Enabled(True)
        Dim colors As New Dictionary(Of String, Color)
        AddHandler uc.cboGc.FetchRowStyle, Sub(s, e) colors(uc.cboGc.Columns("Ref").CellText(e.Row)) = e.CellStyle.BackColor
        uc.cboGc_ForceDropDownOpen()
        Application.DoEvents()
        uc.cboGc.DroppedDown = False
        Assert.That(colors("99"), [Is].EqualTo(Color.LightGray))
        Assert.That(colors.Where(Function(p) p.Key <> "99").Select(Function(p) p.Value), [Has].None.EqualTo(Color.LightGray).And.Not.Empty)
    End Sub

    ' The buttons move through the query's rows and pass each row's ID; a value set while the bar
    ' is hidden selects silently.
    <Test>
    Public Sub Mov_ButtonsMoveThroughTheRows_AndPassTheirId()
        Dim uc As ucMov = Shown(New ucMov)
        Dim iIds As New List(Of Integer)
        AddHandler uc.ucMov_cboMov_RowChange, Sub(s, e, iID) iIds.Add(iID)
        uc.movLoad(cn, "Gc", "SELECT Gc.GcID AS ID, Gc.Ref AS Ref, Gc.Act AS Act FROM Gc ORDER BY Gc.Ref")
        Assert.That(uc.C1SuperTooltip.GetToolTip(uc.cmdMovNext), [Is].EqualTo(basFrmTran.lngReturnTxtStrTag("GBR", "Next", cn)))

        uc.cmdMovFirst.PerformClick()
        uc.cmdMovNext.PerformClick()
        Assert.That(iIds.Count, [Is].EqualTo(2))
        Assert.That(iIds(1), [Is].EqualTo(basFrmTran.get_iGcID(uc.get_cboMov_Text(), cn)).And.Not.EqualTo(iIds(0)))

        uc.SetAllVisiable(False)
        uc.SetSelectedValue(basFrmTran.get_iGcID("SYS_PAN", cn))
        Assert.That(uc.get_cboMov_Text(), [Is].EqualTo("SYS_PAN"))
        Assert.That(iIds.Count, [Is].EqualTo(2))
    End Sub

    ' A fixed list is split into items; with unsaved edits (Tag), answering No keeps the list shut.
    <Test>
    Public Sub Mov_FixedList_AndUnsavedEditsKeepTheListClosed()
        Dim uc As ucMov = Shown(New ucMov)
        uc.movLoad(cn, "KsFkProg", "KsFkProg#P1#P2#P3")
        uc.cmdMovLast.PerformClick()
        uc.enableMovButtons()
        Assert.That(uc.get_cboMov_Text(), [Is].EqualTo("P3"))
        Assert.That(uc.cmdMovNext.Enabled, [Is].False)

        uc.Tag = "Unsaved changes"
        StartDb.AnswerMsgBox(DialogResult.No, Sub() uc.cboMov.DroppedDown = True)
        Application.DoEvents()
        Assert.That(uc.cboMov.DroppedDown, [Is].False)
    End Sub

    ' A click passes bExit False; the second click of a double-click passes True.
    <Test>
    Public Sub StdCmd_DoubleClickReachesTheHostWithExit()
        Dim uc As ucStdCmd = Shown(New ucStdCmd)
        Dim bExits As New List(Of Boolean)
        AddHandler uc.ucStdCmdSave, Sub(s, e, bExit) bExits.Add(bExit)
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' WM_LBUTTONDOWN, WM_LBUTTONUP, WM_LBUTTONDBLCLK, WM_LBUTTONUP at (5, 5)
        For Each iMsg As Integer In {&H201, &H202, &H203, &H202}
            wndProc.Invoke(uc.cmdSave, New Object() {Message.Create(uc.cmdSave.Handle, iMsg, New IntPtr(1), New IntPtr(5 + 5 * 65536))})
        Next
        Assert.That(bExits, [Is].EqualTo({False, True}))
    End Sub
End Class
