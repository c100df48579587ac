Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The panel grid (ucGrdPan) on the main window's size chart 12, whose stored panels are FR (split,
''' 2 needed, identical to BK, start T, route 1, gauge 12, top-stitch TS1) and BK, on a database
''' that basDb.cnOpenDb creates from the schema in a temp folder.
''' </summary>
<TestFixture>
Public Class GrdPanTests
    Private frm As frmMain
    Private uc As ucGrdPan

    <SetUp>
    Public Sub SetUp()
        frm = StartDb.ShowMain("INSERT INTO Sc (ScID, Dvn, GrmCmp, Ref, Nos) VALUES (12, 'MAIN', 'SC', 'CHART', 2); " &
            "INSERT INTO Fb (FbID, Dvn, Ref, Descr) VALUES (7, 'MAIN', 'TS1', 'Top stitch'); " &
            "INSERT INTO FbPanSz (FbID, Pan, FbSz, YnLen) VALUES (7, 'DF', 'FC;12;FW;10', 'MA;0.5'); " &
            "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID, FbID, NumPan, Split, EquPanID, PanStart, GaID, RouteID) " &
            "SELECT 12, 'SC', 0, f.GcItemID, 7, '2', '1', b.GcItemID, 'T', g.GcItemID, r.GcItemID FROM GcItem f, GcItem b, GcItem g, GcItem r " &
            "WHERE f.Ref = 'FR' AND b.Ref = 'BK' AND g.Ref = '12' AND r.Ref = '1' AND r.GcID = 5; " &
            "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID, NumPan, Split) SELECT 12, 'SC', 1, GcItemID, '1', '0' FROM GcItem WHERE Ref = 'BK'")
        uc = StartDb.OnTab(frm.ucGrdPan1)
    End Sub

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    ''' <summary>Column iCol of a grid's or a dropdown's rows, as text.</summary>
    Private Function Column(ByVal grd As Control, ByVal iCol As Integer) As String()
        Dim dgv As DataGridView = grd.Controls.OfType(Of DataGridView).First
        Return Enumerable.Range(0, dgv.RowCount).Select(Function(i) dgv(iCol, i).Value.ToString).ToArray
    End Function

    Private Function Row(ByVal iRow As Integer) As String
        Return String.Join("|", Enumerable.Range(0, 14).Select(Function(c) uc.grdPan(iRow, c).ToString.Trim))
    End Function

    Private Function Query(ByVal sSql As String) As String
        Return Convert.ToString(StartDb.Exec(frm.cn, sSql))
    End Function

    ''' <summary>
    ''' The user on cell (iRow, iCol) types sText (Nothing: only Space, which ticks a box), then
    ''' presses Tab; a message box shown is answered r. Returns its title (none: Nothing).
    ''' </summary>
    Private Function Key(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sText As String, Optional ByVal r As DialogResult = DialogResult.OK) As String
        Dim dgv As DataGridView = uc.grdPan.Controls.OfType(Of DataGridView).First
        uc.grdPan.SplitIndex = If(iCol < 3, 0, 1)
        uc.grdPan.Row = iRow
        uc.grdPan.Col = iCol
        Return StartDb.AnswerMsgBox(r, Sub()
                                        If sText Is Nothing Then
                                            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {New KeyEventArgs(Keys.Space)})
                                        ElseIf dgv.BeginEdit(True) Then
                                            dgv.EditingControl.Text = sText
                                        End If
                                        GetType(DataGridView).GetMethod("ProcessDataGridViewKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {New KeyEventArgs(Keys.Tab)})
                                    End Sub)
    End Function

    ' Job 1: the chart's panels with the values their ids stand for, and the lists to pick from.
    <Test>
    Public Sub Load_ShowsTheChartsPanels_WithTheirLists()
        Assert.That(Row(0), [Does].EndWith("|FR|Front|True|2|Back|Top|Route 1|12|TS1|False|Top stitch|False|"))
        Assert.That(Row(1), [Does].EndWith("|BK|Back|False|1||||||False||False|"))
        Assert.That(Column(uc.cboIdto, 0), [Is].EqualTo({"FR", "BK"}))
        Assert.That(Column(uc.cboPanStart, 1), [Is].EqualTo({"Bottom", "Top"}))
        Assert.That(Column(uc.cboRoute, 1), [Is].EqualTo({"Route 1", "Route 2"}))
        Assert.That(Column(uc.cboGa, 0), [Is].EqualTo({"7", "12", "14"}))
        Assert.That(Column(uc.cboFbOver, 0), [Is].EqualTo({"TS1"}))
    End Sub

    ' Job 2: typed Refs and descriptions become what the lists show; the top-stitch brings its
    ' description and stitch length and tells the host; a description is edited only once ticked.
    <Test>
    Public Sub EditRow_TypedValuesAreCheckedAndShownAsTheListsShowThem()
        Key(1, 3, Nothing)
        Key(1, 4, ">2<1")
        Key(1, 5, "fr")
        Key(1, 6, "b")
        Key(1, 7, "Route 2")
        Key(1, 8, "12 gauge")
        Key(1, 9, "ts1")
        Assert.That(frm.ucMov1.Tag, [Is].Not.Empty)
        Key(1, 11, "Own")
        Assert.That(uc.grdPan(1, 11), [Is].EqualTo("Top stitch"))
        Key(1, 10, Nothing)
        Key(1, 11, "Own")
        Assert.That(Row(1), [Does].Contain("|BK|Back|True|<1>2|Front|Bottom|Route 2|12|TS1|True|Own|False|C/1 1.2 W/1 1"))
        Assert.That(Key(1, 8, "13"), [Is].EqualTo(CyveVio.My.MySettings.Default.Lng_Error))
    End Sub

    ' Job 3: the toolbar's Save writes the rows in grid order (split as 1/0); a load shows them again.
    <Test>
    Public Sub Save_WritesTheRows_AndALoadShowsThemAgain()
        Key(0, 3, Nothing)
        Key(1, 3, Nothing)
        Dim sRows() As String = {Row(0), Row(1)}
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(Query("SELECT group_concat(Split || NumPan, ',') FROM (SELECT * FROM PanRef WHERE ScKsID = 12 ORDER BY PanNum)"), [Is].EqualTo("02,11"))
        uc.grdPan_Clear()
        Assert.That(uc.grdPan_iLoad(12, "SC", "", frm.cn), [Is].EqualTo(2))
        Assert.That({Row(0), Row(1)}, [Is].EqualTo(sRows))
    End Sub

    ' Job 4: the panel list follows a given list (FR dropped, SL added first, BK kept with its
    ' values); a rename changes a row's Ref and description.
    <Test>
    Public Sub UpdatePanels_AndRename_ChangeTheListFromCode()
        Key(1, 4, "3")
        Assert.That(uc.grdPan_bUpdatePanels("SL;BK", frm.cn), [Is].True)
        Assert.That(uc.grdPan_Get_Refs(), [Is].EqualTo("SL;BK"))
        Assert.That(uc.grdPan(1, 4), [Is].EqualTo("3"))
        uc.grdPan_Rename(0, "FR")
        Assert.That(uc.grdPan_Get_PanDescr(), [Is].EqualTo("Front;Back"))
    End Sub

    ' A Ref already on another row is refused with a message; a row whose Ref is cleared is neither
    ' saved nor passed over: editing below it goes back to it.
    <Test>
    Public Sub RepeatedRef_IsRefused_EmptyRef_IsNotSavedNorPassed()
        uc.grdPan(1, 1) = "FR"
        Assert.That(Key(1, 1, ""), [Is].EqualTo(CyveVio.My.MySettings.Default.Lng_Error))
        Assert.That(uc.grdPan.Col, [Is].EqualTo(1))
        uc.grdPan(1, 1) = "BK"
        uc.grdPan(0, 1) = ""
        Key(0, 1, "")
        Key(1, 4, "3")
        Assert.That({uc.grdPan.Row, uc.grdPan(1, 4)}, [Is].EqualTo({0, "1"}))
        Dim sBK As String = uc.grdPan(1, 0)
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(Query("SELECT group_concat(PanID) FROM PanRef"), [Is].EqualTo(sBK))
    End Sub

    ' Job 5: after a Save the chart shows again, so an edit made after it is written by the next Save.
    <Test>
    Public Sub SecondSave_WritesTheEditMadeAfterTheFirst()
        Key(1, 4, "3")
        frm.ucStdCmd1.cmdSave.PerformClick()
        Key(1, 4, "4")
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(Query("SELECT NumPan FROM PanRef WHERE ScKsID = 12 AND PanNum = 1"), [Is].EqualTo("4"))
    End Sub

    Private Sub ClickHeading()
        Dim dgv As DataGridView = uc.grdPan.Controls.OfType(Of DataGridView).First
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {New DataGridViewCellMouseEventArgs(1, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    ' Job 6: a confirmed click on the headings asks for the chart's panels; Save writes the list given.
    <Test>
    Public Sub HeadClick_AsksForThePanels_AndSaveWritesThem()
        StartDb.sAnswer("Yes|OK", "BK;SL", AddressOf ClickHeading)
        Assert.That(uc.grdPan_Get_Refs(), [Is].EqualTo("BK;SL"))
        frm.ucStdCmd1.cmdSave.PerformClick()
        Assert.That(Query("SELECT group_concat(Ref, ';') FROM (SELECT g.Ref FROM PanRef p INNER JOIN GcItem g ON p.PanID = g.GcItemID WHERE ScKsID = 12 ORDER BY PanNum)"), [Is].EqualTo("BK;SL"))
    End Sub

    ' A confirmed click on the headings, with the edit question of an inherited list answered Yes,
    ' stops the inheriting and reaches the host; No to the first question raises nothing.
    <Test>
    Public Sub HeadClick_AndEditQuestion_ReachTheHost()
        Dim sEvents As String = ""
        AddHandler uc.ucGrdPan_grdPan_HeadClick, Sub() sEvents &= "H"
        AddHandler uc.ucGrdPan_grdPan_NoInherit, Sub() sEvents &= "N"
        uc.grdPan_Clear()
        uc.grdPan_iLoad(12, "SC", "Edit the inherited panels?", frm.cn)
        StartDb.AnswerMsgBox(DialogResult.No, AddressOf ClickHeading)
        Assert.That(sEvents & frm.ucMov1.Tag, [Is].Empty)
        StartDb.AnswerMsgBox(DialogResult.Yes, AddressOf ClickHeading)
        Assert.That(sEvents, [Is].EqualTo("NH"))
        Assert.That(frm.ucMov1.Tag, [Is].Not.Empty)
        Assert.That(Key(1, 4, "3"), [Is].Null)
    End Sub
End Class
