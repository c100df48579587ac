Imports CyveVio

''' <summary>
''' The code-list combo (ucCboGc) on a list the schema ships (SYS_PAN: BK Back, FR Front, SL Sleeve):
''' filling, picking, the getters and setters a host uses, inactive items, and moving on.
''' </summary>
<TestFixture>
Public Class CboGcTests
    ''' <summary>
    ''' SetUp builds it before each test and TearDown hands it to StartDb.Done.
    ''' </summary>
    Private frm As frmMain
    Private uc As ucCboGc

    <SetUp>
    Public Sub SetUp()
        frm = StartDb.ShowMain()
        uc = New ucCboGc
        ' Placed on the first tab page and brought to the front, so the combo sits on a shown
        ' form.
        frm.tabGroups.TabPages(0).Controls.Add(uc)
        uc.BringToFront()
    End Sub

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(frm)
    End Sub

    ''' <summary>
    ''' Returns the ID of the item with this Ref in list 3, so the IDs the combo reports can be
    ''' checked against the table.
    ''' </summary>
    Private Function ItemID(ByVal sRef As String) As Integer
        Return StartDb.Exec(frm.cn, "SELECT GcItemID FROM GcItem WHERE GcID = 3 AND Ref = '" & sRef & "'")
    End Function

    <Test>
    Public Sub CodeList_PickingShowsTheDescription_AndTheHostsGettersAndSettersFollow()
        Dim iSeen As Integer
        AddHandler uc.ucCboGc_RowChange, Sub(s, e) iSeen += 1
        ' With the fifth argument True the load leaves nothing selected, while
        ' MoveNext_StopsAtTheLastItem passes False and starts on BK.
        uc.loadCboGc(4, 0, "SYS_PAN", False, True, "Panel", "", frm.cn)
        uc.SetcboGC_Enabled(True)
        Assert.That(uc.GetcboGC_ListCount, [Is].EqualTo(3))
        Assert.That(uc.GetcboGC_Text, [Is].Empty)

        ' The list runs BK, FR, SL, so index 1 is FR, and this pick is the first RowChange the
        ' host sees.
        uc.cboGc.SelectedIndex = 1
        Assert.That(iSeen, [Is].EqualTo(1))
        Assert.That(uc.GetcboGC_Text & "|" & uc.GettxtGcDescr_Value, [Is].EqualTo("FR|Front"))
        Assert.That(uc.GetCboGC_ID, [Is].EqualTo(ItemID("FR")))

        uc.SetcboGC_SelectedValueByRef("SL")
        Assert.That(uc.GetcboGC_SelectedValueAsString & "|" & uc.GettxtGcDescr_Value, [Is].EqualTo("SL|Sleeve"))
        uc.SetcboGC_SelectedValueById(ItemID("BK"))
        Assert.That(uc.GetcboGC_SelectedValueAsString & "|" & uc.GettxtGcDescr_Value, [Is].EqualTo("BK|Back"))
        ' A single space matches no Ref and clears both the value and the description.
        uc.SetcboGC_SelectedValueByRef(" ")
        Assert.That(uc.GetcboGC_SelectedValueAsString & uc.GettxtGcDescr_Value, [Is].Empty)
    End Sub

    <Test>
    Public Sub CodeList_WithAnInactiveItem_ListsItOnlyWhenAllAreAsked()
        StartDb.Exec(frm.cn, "UPDATE GcItem SET Act = '0' WHERE GcID = 3 AND Ref = 'SL'")
        ' With the second argument 1 the inactive SL is left out, giving two items; with 0 all
        ' three are listed.
        uc.loadCboGc(4, 1, "SYS_PAN", False, True, "Panel", "", frm.cn)
        Assert.That(uc.GetcboGC_ListCount, [Is].EqualTo(2))
        uc.loadCboGc(4, 0, "SYS_PAN", False, True, "Panel", "", frm.cn)
        Assert.That(uc.GetcboGC_ListCount, [Is].EqualTo(3))
    End Sub

    <Test>
    Public Sub MoveNext_StopsAtTheLastItem()
        uc.loadCboGc(4, 0, "SYS_PAN", False, False, "Panel", "", frm.cn)
        Assert.That(uc.GetcboGC_Text, [Is].EqualTo("BK"))
        ' Three moves from BK would pass the end, so the third one stays on SL.
        For i As Integer = 1 To 3
            uc.SetcboGC_MoveNext()
        Next
        Assert.That(uc.GetcboGC_Text, [Is].EqualTo("SL"))
    End Sub

    ' Garments (nFunc 11) have no Act column; after a code list with one, rows are drawn plainly.
    <Test>
    Public Sub ReloadWithoutAct_DrawsRowsPlain()
        StartDb.Exec(frm.cn, "INSERT INTO Rs (KsID, Ref, Descr) VALUES (5, 'STYLE', 'A style')")
        uc.loadCboGc(4, 0, "SYS_PAN", False, True, "Panel", "", frm.cn)
        uc.loadCboGc(11, 0, "5", False, True, "Garment", "", frm.cn)
        Assert.That(uc.GetcboGC_ListCount, [Is].EqualTo(1))
        ' The colours are compared as ARGB because Color equality also compares names, and a
        ' painted colour need not be the named LightGray.
        Assert.That(StartDb.RowColor(uc.cboGc, 0).ToArgb, [Is].Not.EqualTo(Color.LightGray.ToArgb))
    End Sub
End Class
