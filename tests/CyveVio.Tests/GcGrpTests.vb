Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The characteristics editor (ucGcGrp) on the main window's size chart 12: a code group "SC" of a
''' multi-select colour list, a required note, a yes/no, a length per size and a gauge per panel,
''' on a database made from the schema in a temp folder (StartDb).
''' </summary>
<TestFixture>
Public Class GcGrpTests
    Private frm As frmMain
    Private uc As ucGcGrp

    <SetUp>
    Public Sub SetUp()
        frm = StartDb.ShowMain(String.Join("; ", {
            "INSERT INTO Gc (GcID, Ref, Descr) VALUES (19, 'SITE_SZ', 'Sizes'), (20, 'SITE_CLR', 'Colours')",
            "INSERT INTO GcItem (GcID, Ref, Descr) VALUES (19, 'S', 'Small'), (19, 'M', 'Medium'), (20, 'RED', 'Red'), (20, 'BLUE', 'Blue'), (20, 'BLACK', 'Black')",
            "INSERT INTO Gc (GcID, Ref, Descr, TypeInf, MultSel, Req, MultSz, MultPan, MK6Info) VALUES (21, 'CLR', 'Colour', 2, '1', '0', '0', '0', 'SITE_CLR'), " &
                "(22, 'NOTE', 'Note', 2, '0', '1', '0', '0', ''), (23, 'WASH', 'Washable', 0, '0', '0', '0', '0', ''), " &
                "(24, 'LEN', 'Length', 1, '0', '0', '1', '0', ''), (25, 'GA', 'Gauge', 1, '0', '0', '0', '1', 'SITE_GEN_GA')",
            "INSERT INTO GcGrp (GcID, GrmCmp, Seq, DfltOrSite) VALUES (21, 'SC', 1, 'D'), (22, 'SC', 2, 'D'), (23, 'SC', 3, 'D'), (24, 'SC', 4, 'D'), (25, 'SC', 5, 'D')",
            "INSERT INTO Sc (ScID, Dvn, GrmCmp, Ref, Nos) VALUES (12, 'MAIN', 'SC', 'CHART', 2)",
            "INSERT INTO ScKs (ScKsID, GrmCmp, SzID1, SzID2) SELECT 12, 'SC', s.GcItemID, m.GcItemID FROM GcItem s, GcItem m WHERE s.Ref = 'S' AND m.Ref = 'M'",
            "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID) SELECT 12, 'SC', GcItemID, GcItemID FROM GcItem WHERE GcID = 3 AND Ref IN ('FR', 'BK')",
            "INSERT INTO ScGc (ScID, Type, Line, Info) VALUES (12, 'G', 0, ';22;hello#;23;Y'), (12, 'S', 0, ';24;10;24;11')",
            "INSERT INTO KsGc (KsID, Type, Line, Info) VALUES (5, 'G', 0, ';22;own')"}))
        uc = StartDb.OnTab(frm.ucGcGrp1)
    End Sub

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    ''' <summary>A left click on cell (iRow, iCol) of split iSplit, as the inner grid gets it.</summary>
    Private Sub ClickCell(ByVal grd As C1TrueDBGrid, ByVal iRow As Integer, ByVal iCol As Integer, Optional ByVal iSplit As Integer = 1)
        GrdUser.Click(grd.Controls.OfType(Of DataGridView).First, iSplit * grd.Columns.Count + iCol, iRow)
        Application.DoEvents()
    End Sub

    ''' <summary>A click on the value cell of row iRow once it is the current cell: the editor opens.</summary>
    Private Sub Open(ByVal grd As C1TrueDBGrid, ByVal iRow As Integer)
        grd.SplitIndex = 1
        grd.Row = iRow
        grd.Col = 4
        ClickCell(grd, iRow, 4)
    End Sub

    Private Function Captions(ByVal grd As C1TrueDBGrid) As String()
        Return Enumerable.Range(4, grd.Columns.Count - 5).Where(Function(i) grd.Splits(1).DisplayColumns(i).Visible).Select(Function(i) grd.Columns(i).Caption).ToArray
    End Function

    ' Job 1: the chart's own values with its sizes and panels as columns; with "SC;12|KS;5" the
    ' statement's own values win and the chart's show as inherited (column 3 "SC").
    <Test>
    Public Sub Load_ShowsTheRecordsValues_AndMarksInheritedOnes()
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 2), [Is].EqualTo({"Colour", "Note", "Washable"}))
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 4), [Is].EqualTo({"", "hello", "Yes"}))
        Assert.That(Captions(uc.grdGcGrpSz), [Is].EqualTo({"S", "M"}))
        Assert.That(Captions(uc.grdGcGrpPan), [Is].EqualTo({"BK", "FR"}))
        Assert.That({uc.grdGcGrpSz(0, 4), uc.grdGcGrpSz(0, 5)}, [Is].EqualTo({"10", "11"}))

        uc.Load_GrdsWithInherit("SC;12|KS;5", 2, 2, "", "INIT")
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 4), [Is].EqualTo({"", "own", "Yes"}))
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 3), [Is].EqualTo({"", "", "SC"}))
        Assert.That({uc.grdGcGrpSz(0, 3), uc.grdGcGrpSz(0, 4)}, [Is].EqualTo({"SC", "10"}))
    End Sub

    ' Job 2: a click opens the list of a multi-select characteristic; two ticks are saved as two rows.
    <Test>
    Public Sub CellClick_OpensTheList_TickedItemsAreSaved()
        Open(uc.grdGcGrp, 0)
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(1))
        Assert.That(GrdUser.Cells(uc.grdSel, 1), [Is].EqualTo({"BLACK", "BLUE", "RED"}))
        ClickCell(uc.grdSel, 0, 1, 0)
        ClickCell(uc.grdSel, 2, 1, 0)
        uc.cmdSave.PerformClick()
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(0))
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 4).Take(2), [Is].EqualTo({"Black", "Red"}))
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 2).Take(2), [Is].EqualTo({"Colour", "Colour"}))
    End Sub

    ' Job 2: typed text (';' is refused), Save-and-next to the yes/no, the type-ahead finds "N" and
    ' a pick saves and closes; Save-and-previous from there reopens the note.
    <Test>
    Public Sub TypedText_SaveNext_TypeAhead_Pick_SavePrev()
        Open(uc.grdGcGrp, 1)
        Assert.That(uc.grdTxt.Visible And uc.cmdSavePrev.Enabled And uc.cmdSaveNext.Enabled, [Is].True)
        Dim eKey As New KeyEventArgs(Keys.OemSemicolon)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(uc.grdTxt, New Object() {eKey})
        Assert.That(eKey.SuppressKeyPress, [Is].True)
        uc.grdTxt(0, 0) = "typed"
        uc.cmdSaveNext.PerformClick()
        Assert.That(uc.grdSel.Visible, [Is].True)
        Assert.That(GrdUser.Cells(uc.grdSel, 1), [Is].EqualTo({"N", "Y"}))

        uc.grdSel.Row = 1
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(uc.grdSel, New Object() {New KeyPressEventArgs("n"c)})
        Assert.That(uc.grdSel.Row, [Is].EqualTo(0))
        ClickCell(uc.grdSel, uc.grdSel.Row, 1, 0)
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(0))
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 4), [Is].EqualTo({"", "typed", "No"}))

        Open(uc.grdGcGrp, 2)
        uc.cmdSavePrev.PerformClick()
        Assert.That(uc.grdTxt.Visible, [Is].True)
        Assert.That(uc.grdTxt(0, 0), [Is].EqualTo("typed"))
    End Sub

    ' A characteristic of two rows that ends the main grid has no next one to save and go to, as
    ' from its last row; the one before it is offered.
    <Test>
    Public Sub TwoRowsEndingTheMainGrid_OfferNoNextCharacteristic()
        StartDb.Exec(frm.cn, "UPDATE GcGrp SET Seq = 9 WHERE GcID = 21")
        frm.Close()
        frm = StartDb.NewMain()
        uc = StartDb.OnTab(frm.ucGcGrp1)
        Open(uc.grdGcGrp, 2)
        ClickCell(uc.grdSel, 0, 1, 0)
        ClickCell(uc.grdSel, 2, 1, 0)
        uc.cmdSave.PerformClick()
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 2), [Is].EqualTo({"Note", "Washable", "Colour", "Colour"}))
        Open(uc.grdGcGrp, 2)
        Assert.That({uc.cmdSavePrev.Enabled, uc.cmdSaveNext.Enabled}, [Is].EqualTo({True, False}))
    End Sub

    ' Job 2: with Auto-advance off a pick stays open; Clear unticks; Cancel keeps the old value.
    <Test>
    Public Sub AutoAdvanceOff_Clear_Cancel_KeepTheValue()
        Open(uc.grdGcGrp, 2)
        uc.cmdAuto.PerformClick()
        Assert.That(uc.cmdAuto.Tag, [Is].EqualTo("N"))
        ClickCell(uc.grdSel, 0, 1, 0)
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(1))
        Assert.That(uc.grdYItem(0, 4), [Is].EqualTo("No"))
        uc.cmdClearSel.PerformClick()
        Assert.That(GrdUser.Cells(uc.grdSel, 2), [Is].EqualTo({"0", "0"}))
        Assert.That(uc.grdYItem(0, 4), [Is].Empty)
        uc.cmdCancel.PerformClick()
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(0))
        Assert.That(uc.grdGcGrp(2, 4), [Is].EqualTo("Yes"))
    End Sub

    ' Job 2: a number list sorts by value; one pick per panel, the list moving on to the next panel.
    <Test>
    Public Sub NumberList_OnePickPerPanel()
        Open(uc.grdGcGrpPan, 0)
        Assert.That(GrdUser.Cells(uc.grdSel, 1), [Is].EqualTo({"7", "12", "14"}))
        Assert.That(GrdUser.Cells(uc.grdYItem, 2), [Is].EqualTo({"BK", "FR"}))
        ClickCell(uc.grdSel, 1, 1, 0)
        Assert.That(uc.grdYItem.Row, [Is].EqualTo(1))
        ClickCell(uc.grdSel, 2, 1, 0)
        uc.cmdSave.PerformClick()
        Assert.That({uc.grdGcGrpPan(0, 4), uc.grdGcGrpPan(0, 5)}, [Is].EqualTo({"12 gauge", "14 gauge"}))
    End Sub

    ' Job 3: the toolbar's Save writes the chart's rows (the yes/no by its Ref); a reload shows them.
    <Test>
    Public Sub ToolbarSave_WritesTheRows_AndAReloadShowsThem()
        Open(uc.grdGcGrp, 2)
        ClickCell(uc.grdSel, 0, 1, 0)
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(StartDb.Exec(frm.cn, "SELECT Info FROM ScGc WHERE ScID = 12 AND Type = 'G'"), [Is].EqualTo(";22;hello#;23;N"))
        uc.set_gc_ClearAll()
        frm.ShowList(12)
        Assert.That(GrdUser.Cells(uc.grdGcGrp, 4), [Is].EqualTo({"", "hello", "No"}))
        Assert.That({uc.grdGcGrpSz(0, 4), uc.grdGcGrpSz(0, 5)}, [Is].EqualTo({"10", "11"}))
    End Sub

    ' A value longer than 1024 characters (no "#" to cut at) goes in chunks of at most 1024 and
    ' comes back whole.
    <Test>
    Public Sub LongValue_IsSavedInChunks_AndComesBackWhole()
        Dim sLong As String = New String("x"c, 1500)
        Open(uc.grdGcGrp, 1)
        uc.grdTxt(0, 0) = sLong
        uc.cmdSave.PerformClick()
        uc.save_Grds("SC", 12, 2, 2, "")
        Dim iLens() As Integer = Array.ConvertAll(StartDb.Exec(frm.cn, "SELECT group_concat(LENGTH(Info)) FROM ScGc WHERE ScID = 12 AND Type = 'G'").ToString.Split(","c), AddressOf Integer.Parse)
        Assert.That(iLens.Length, [Is].EqualTo(2))
        Assert.That(iLens, [Has].All.LessThanOrEqualTo(1024))
        uc.Load_GrdsWithInherit("SC;12", 2, 2, "", "")
        Assert.That(uc.grdGcGrp(1, 4), [Is].EqualTo(sLong))
    End Sub

    ' Job 4: columns follow the given list, values going with their column (two removed in one
    ' call), and renames keep the values.
    <Test>
    Public Sub SizeAndPanelColumns_FollowChangedColsAndRenames()
        uc.grdGcGrpSz_ChangedCols("M;L")
        Assert.That(Captions(uc.grdGcGrpSz), [Is].EqualTo({"M", "L"}))
        Assert.That({uc.grdGcGrpSz(0, 4), uc.grdGcGrpSz(0, 5)}, [Is].EqualTo({"11", ""}))
        uc.grdGcGrpSz_Rename(0, "MED")
        Assert.That(Captions(uc.grdGcGrpSz), [Is].EqualTo({"MED", "L"}))
        Assert.That(uc.grdGcGrpSz(0, 4), [Is].EqualTo("11"))
        uc.grdGcGrpPan_ChangedCols("SL")
        Assert.That(Captions(uc.grdGcGrpPan), [Is].EqualTo({"SL"}))
        uc.grdGcGrpPan_Rename(0, "SLV")
        Assert.That(Captions(uc.grdGcGrpPan), [Is].EqualTo({"SLV"}))
    End Sub

    ' A required characteristic left empty is refused with a message; the editor stays open.
    <Test>
    Public Sub RequiredLeftEmpty_IsRefused()
        Open(uc.grdGcGrp, 1)
        uc.grdTxt(0, 0) = ""
        Assert.That(StartDb.Answered(DialogResult.OK, Sub() uc.cmdSave.PerformClick()).Count, [Is].EqualTo(1))
        Assert.That(uc.tabPg.SelectedIndex, [Is].EqualTo(1))
        Assert.That(uc.grdGcGrp(1, 4), [Is].EqualTo("hello"))
    End Sub

    ' Saving over an inherited size value asks first; Yes makes the values the record's own.
    <Test>
    Public Sub InheritedValue_AsksBeforeSaving_ThenBecomesOwn()
        uc.Load_GrdsWithInherit("SC;12|KS;5", 2, 2, "", "INIT")
        Open(uc.grdGcGrpSz, 0)
        uc.grdTxt(0, 0) = "20"
        uc.grdYItem.Row = 1
        uc.grdTxt(0, 0) = "21"
        Assert.That(StartDb.Answered(DialogResult.Yes, Sub() uc.cmdSave.PerformClick()).Count, [Is].EqualTo(1))
        Assert.That({uc.grdGcGrpSz(0, 3), uc.grdGcGrpSz(0, 4), uc.grdGcGrpSz(0, 5)}, [Is].EqualTo({"", "20", "21"}))
    End Sub

    ' Every characteristic per size and panel is split into one size row per panel head, also the
    ' ones after the first split.
    <Test>
    Public Sub SizeAndPanelCharacteristics_AreEachSplitPerPanelHead()
        StartDb.Exec(frm.cn, "INSERT INTO Gc (GcID, Ref, Descr, TypeInf, MultSel, Req, MultSz, MultPan, MK6Info) VALUES (26, 'WID', 'Width', 1, '0', '0', '1', '1', ''), (27, 'DEP', 'Depth', 1, '0', '0', '1', '1', '')")
        StartDb.Exec(frm.cn, "INSERT INTO GcGrp (GcID, GrmCmp, Seq, DfltOrSite) VALUES (26, 'SC', 6, 'D'), (27, 'SC', 7, 'D')")
        frm.Close()
        frm = StartDb.NewMain()
        uc = StartDb.OnTab(frm.ucGcGrp1)
        Assert.That(GrdUser.Cells(uc.grdGcGrpSz, 2), [Is].EqualTo({"Length", "Width (BK)", "Width (FR)", "Width (SL)", "Depth (BK)", "Depth (FR)", "Depth (SL)"}))
    End Sub
End Class
