Imports CyveVio

''' <summary>
''' The record toolbar (ucStdCmd) on the main window: which buttons the user's rights and the area's
''' options show, which ucStdCmdState enables, the events the buttons raise, and what the main
''' window does on Save, Delete and Close.
''' </summary>
<TestFixture>
Public Class StdCmdTests
    ''' <summary>
    ''' The main window for the current test: SetUp opens it on the three charts and TearDown closes
    ''' it.
    ''' </summary>
    Private frm As frmMain

    <SetUp>
    Public Sub SetUp()
        ' The window opens on CARDIGAN, the chart whose division is inactive.
        frm = StartDb.ShowMain(StartDb.co_sCharts)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Done closes the window, then deletes the temp folder that holds this test's database.
        StartDb.Done(frm)
    End Sub

    ''' <summary>
    ''' Names the visible buttons in this fixed array order, joined by commas. Gives "" when none is
    ''' visible, which [Is].Empty checks.
    ''' </summary>
    Private Function Shown() As String
        Dim uc As ucStdCmd = frm.ucStdCmd1
        Return String.Join(",", New Control() {uc.cmdSave, uc.cmdSaveHist, uc.cmdSaveAs, uc.cmdSaveCopy, uc.cmdDelete, _
            uc.cmdPrint, uc.cmdPrtDirect, uc.cmdClose}.Where(Function(c) c.Visible).Select(Function(c) c.Name))
    End Function

    ' Area SC's options (H, D, P) add Save with history, Delete and Print to the rights' buttons.
    <Test>
    Public Sub SecCmd_ShowsWhatTheRightsAndTheAreaAllow()
        ' After startup, cmdPrtDirect is the only one of the eight buttons not shown.
        Assert.That(Shown, [Is].EqualTo("cmdSave,cmdSaveHist,cmdSaveAs,cmdSaveCopy,cmdDelete,cmdPrint,cmdClose"))
        ' The SC item of GcID 1 is left with option P only. SecCmd reads it again through cn, so
        ' it drops cmdSaveHist and cmdDelete and keeps cmdPrint.
        StartDb.Exec(frm.cn, "UPDATE GcItem SET MK6Info = 'P' WHERE Ref = 'SC' AND GcID = 1")
        frm.ucStdCmd1.SecCmd("SC", "Maintain", "SC:AMDVP", frm.cn)
        Assert.That(Shown, [Is].EqualTo("cmdSave,cmdSaveAs,cmdSaveCopy,cmdPrint,cmdClose"))
        ' In Add mode only Save and Close show, whatever the rights string grants.
        frm.ucStdCmd1.SecCmd("SC", "Add", "SC:AMDVP", frm.cn)
        Assert.That(Shown, [Is].EqualTo("cmdSave,cmdClose"))
    End Sub

    <Test>
    Public Sub SecCmd_UserWithoutRights_SeesNoButton_ViewOnly_SeesClose()
        ' Rights given only for area KS leave the SC toolbar with no button at all, not even
        ' Close.
        frm.ucStdCmd1.SecCmd("SC", "Maintain", "KS:AMDVP", frm.cn)
        Assert.That(Shown, [Is].Empty)
        ' An SC entry of just V (view only, as the test name has it) shows Close alone.
        frm.ucStdCmd1.SecCmd("SC", "Maintain", "SC:V|AMDVP", frm.cn)
        Assert.That(Shown, [Is].EqualTo("cmdClose"))
    End Sub

    <Test>
    Public Sub StdCmdState_EnablesForAddAndMaintain()
        Dim uc As ucStdCmd = frm.ucStdCmd1
        ' cmdPrtDirect is left out, so enabled() reports only the other seven buttons.
        Dim aAll() As Control = {uc.cmdSave, uc.cmdSaveHist, uc.cmdSaveAs, uc.cmdSaveCopy, uc.cmdDelete, uc.cmdPrint, uc.cmdClose}
        Dim enabled As Func(Of String) = Function() String.Join(",", aAll.Where(Function(c) c.Enabled).Select(Function(c) c.Name))
        ' SecCmd alone enables only Close. ucStdCmdState then sets the rest by mode and number:
        ' Maintain with 1 changes nothing, Add with 1 adds Save and Print, Maintain with 2 enables
        ' all seven, and Maintain with 3 keeps Print and Close.
        uc.SecCmd("SC", "Maintain", frm.sUsrSec, frm.cn)
        Assert.That(enabled(), [Is].EqualTo("cmdClose"))
        uc.ucStdCmdState("Maintain", 1)
        Assert.That(enabled(), [Is].EqualTo("cmdClose"))
        uc.ucStdCmdState("Add", 1)
        Assert.That(enabled(), [Is].EqualTo("cmdSave,cmdPrint,cmdClose"))
        uc.ucStdCmdState("Maintain", 2)
        Assert.That(enabled(), [Is].EqualTo("cmdSave,cmdSaveHist,cmdSaveAs,cmdSaveCopy,cmdDelete,cmdPrint,cmdClose"))
        uc.ucStdCmdState("Maintain", 3)
        Assert.That(enabled(), [Is].EqualTo("cmdPrint,cmdClose"))
    End Sub

    <Test>
    Public Sub Buttons_RaiseTheirOwnEvents()
        ' A fresh toolbar, not the window's own, so only the handlers added below record its
        ' events.
        Dim uc As New ucStdCmd
        Dim sSeen As New List(Of String)
        ' Each handler logs its third argument, b. It is False for every single click and True for
        ' direct print and for the double-click on Delete.
        AddHandler uc.ucStdCmdSave, Sub(s, e, b) sSeen.Add("Save" & b)
        AddHandler uc.ucStdCmdSaveHist, Sub(s, e, b) sSeen.Add("SaveHist" & b)
        AddHandler uc.ucStdCmdSaveAs, Sub(s, e, b) sSeen.Add("SaveAs" & b)
        AddHandler uc.ucStdCmdSaveCopy, Sub(s, e, b) sSeen.Add("SaveCopy" & b)
        AddHandler uc.ucStdCmdDelete, Sub(s, e, b) sSeen.Add("Delete" & b)
        AddHandler uc.ucStdCmdPrint, Sub(s, e, b) sSeen.Add("Print" & b)
        AddHandler uc.ucStdCmdPrintDirect, Sub(s, e, b) sSeen.Add("PrintDirect" & b)
        AddHandler uc.ucStdCmdClose, Sub(s, e, b) sSeen.Add("Close" & b)
        ' The toolbar is put on the window's first tab and brought to the front, so its buttons
        ' are shown when they are clicked.
        frm.tabGroups.TabPages(0).Controls.Add(uc)
        uc.BringToFront()
        uc.SecCmd("SC", "Maintain", frm.sUsrSec, frm.cn)
        uc.ucStdCmdState("Maintain", 2)
        ' Direct print stays hidden unless set visible, as the startup list in Shown lacks
        ' cmdPrtDirect.
        uc.Set_cmdDirect_Visible(True)
        For Each c As C1.Win.C1Input.C1Button In {uc.cmdSave, uc.cmdSaveHist, uc.cmdSaveAs, uc.cmdSaveCopy, uc.cmdDelete, uc.cmdPrint, uc.cmdPrtDirect, uc.cmdClose}
            c.PerformClick()
        Next
        ' OnDoubleClick is protected, so it is reached through reflection to double-click Delete
        ' after its single click.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(uc.cmdDelete, {EventArgs.Empty})
        Assert.That(sSeen, [Is].EqualTo({"SaveFalse", "SaveHistFalse", "SaveAsFalse", "SaveCopyFalse", "DeleteFalse", "PrintFalse", "PrintDirectTrue", "CloseFalse", "DeleteTrue"}))
    End Sub

    ' Delete asks, then removes the chart; Save writes the division picked in the combo; Close closes.
    <Test>
    Public Sub Host_DeletesSavesAndCloses()
        Assert.That(frm.sScRef, [Is].EqualTo("CARDIGAN"))
        ' Answering No still shows a message box, but the chart stays.
        Assert.That(StartDb.AnswerMsgBox(DialogResult.No, Sub() frm.ucStdCmd1.cmdDelete.PerformClick()), [Is].Not.Null)
        Assert.That(StartDb.Exec(frm.cn, "SELECT COUNT(*) FROM Sc WHERE Ref = 'CARDIGAN'"), [Is].EqualTo(1))
        StartDb.AnswerMsgBox(DialogResult.Yes, Sub() frm.ucStdCmd1.cmdDelete.PerformClick())
        Assert.That(StartDb.Exec(frm.cn, "SELECT COUNT(*) FROM Sc WHERE Ref = 'CARDIGAN'"), [Is].EqualTo(0))
        Assert.That(frm.sScRef, [Is].EqualTo("JUMPER"))

        ' Picking OLD in the division combo marks the chart changed in ucMov1.Tag. Save writes the
        ' division and empties the Tag again.
        frm.ucCboGc1.SetcboGC_SelectedValue(StartDb.Exec(frm.cn, "SELECT DvnID FROM Dvn WHERE Ref = 'OLD'"))
        Assert.That(frm.ucMov1.Tag, [Is].Not.Empty)
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(StartDb.Exec(frm.cn, "SELECT Dvn FROM Sc WHERE Ref = 'JUMPER'"), [Is].EqualTo("OLD"))
        Assert.That(frm.ucMov1.Tag, [Is].Empty)

        frm.ucStdCmd1.cmdClose.PerformClick()
        Assert.That(frm.Visible, [Is].False)
    End Sub

    ' Save copy: the copy of the stored chart, under the Ref given, has its panels and a history
    ' entry, and is shown.
    <Test>
    Public Sub SaveCopy_ShowsTheCopyWithThePanels()
        Dim iSource As Integer = frm.iScID
        ' One panel row is added to the source chart, so the copy's single PanRef row shows that
        ' the panels came with it.
        StartDb.Exec(frm.cn, "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID, NumPan, Split) SELECT ?, 'SC', 0, GcItemID, '1', '0' FROM GcItem WHERE Ref = 'BK'", iSource)
        ' sAnswer types CARD2 into the input box titled "Copy" and clicks OK.
        Assert.That(StartDb.sAnswer("OK", "CARD2", Sub() frm.ucStdCmd1.cmdSaveCopy.PerformClick()), [Is].EqualTo("Copy"))
        Assert.That({frm.sScRef, frm.ucMov1.get_cboMov_Text}, [Is].EqualTo({"CARD2", "CARD2"}))
        ' The copy is a new Sc row, shown in place of the source.
        Assert.That(frm.iScID, [Is].Not.EqualTo(iSource))
        Assert.That(StartDb.Exec(frm.cn, "SELECT COUNT(*) FROM PanRef WHERE ScKsID = ?", frm.iScID), [Is].EqualTo(1))
        Assert.That(frm.ucHist1.txtHistDescr.Text, [Is].EqualTo("Copied from CARDIGAN"))
    End Sub

    ' Save as: the chart shown takes the Ref given, and its history tells the old one.
    <Test>
    Public Sub SaveAs_RenamesTheChart()
        Dim iID As Integer = frm.iScID
        ' Save as keeps the ScID and changes only the Ref of that same row.
        Assert.That(StartDb.sAnswer("OK", "CARD3", Sub() frm.ucStdCmd1.cmdSaveAs.PerformClick()), [Is].EqualTo("Save as"))
        Assert.That(StartDb.Exec(frm.cn, "SELECT Ref FROM Sc WHERE ScID = ?", iID), [Is].EqualTo("CARD3"))
        Assert.That({frm.iScID, frm.ucMov1.get_cboMov_Text}, [Is].EqualTo({iID, "CARD3"}))
        Assert.That(frm.ucHist1.txtHistDescr.Text, [Is].EqualTo("Renamed from CARDIGAN"))
    End Sub
End Class
