Imports CyveVio

''' <summary>
''' CyveVio's data layer: the modules' own routines on a database that basDb.cnOpenDb creates
''' from the shipped schema in a temp folder (UcDbFixture; OleDb stand-in over SQLite).
''' </summary>
<TestFixture>
Public Class DataTests
    Inherits UcDbFixture

    <Test>
    Public Sub LngReturnTxt_FindsText_FallsBackToGbr_ThenMarksMissing()
        Dim sGbr As String = basFrmTran.lngReturnTxt("GBR", 213, cn)
        Assert.That(sGbr, [Is].Not.Empty.And.Not.StartWith("MISS"))
        Assert.That(basFrmTran.lngReturnTxt("DEU", 213, cn), [Is].EqualTo("*" & sGbr))
        Assert.That(basFrmTran.lngReturnTxt("GBR", 99999, cn), [Is].EqualTo("MISS LNG:99999"))
    End Sub

    <Test>
    Public Sub GcItemLoad_SortsANumberListByValue()
        Dim aItems(0) As struc_GcItem
        basStrucCode.struc_GcItem_Load("SITE_GEN_GA;;Ref", aItems, cn)
        Assert.That(aItems.Length, [Is].GreaterThan(2))
        Assert.That(aItems.Select(Function(g) CInt(g.sRef)).ToArray, [Is].Ordered)
    End Sub

    <Test>
    Public Sub GcLookups_BindTheRefAsAParameter()
        Dim iID As Integer, sMK6Info As String = "", iLng As Integer
        basFrmTran.iRefToIDLng("Gc", "SYS_PAN", iID, sMK6Info, iLng, cn)
        Assert.That(iID, [Is].GreaterThan(0))
        Assert.That(basFrmTran.get_iGcID("SYS_PAN", cn), [Is].EqualTo(iID))
        Assert.That(basFrmTran.get_iGcID("SYS_PAN' OR Gc.Ref <> '", cn), [Is].EqualTo(0))
    End Sub

    ' GcItemTran looks up the language text with its reader still open.
    <Test>
    Public Sub GcItemSave_ReturnsTheNewId_WhileReadersStayOpen()
        Dim aNew(0) As struc_GcItem
        Dim iID As Integer, sDescr As String = "", sMK6Info As String = ""
        aNew(0).sRef = "16" : aNew(0).sDescr = "16 gauge" : aNew(0).sAct = "1" : aNew(0).sMK6Info = "" : aNew(0).iLng = 242
        Dim iFirst As Integer = basStrucCode.struc_GcItem_iSave("SITE_GEN_GA;", aNew, cn)
        aNew(0).sRef = "18"
        Dim iSecond As Integer = basStrucCode.struc_GcItem_iSave("SITE_GEN_GA;", aNew, cn)
        Assert.That(iFirst, [Is].GreaterThan(0))
        Assert.That(iSecond, [Is].GreaterThan(iFirst))
        basFrmTran.GcItemTran(basFrmTran.get_iGcID("SITE_GEN_GA", cn), "18", iID, sDescr, sMK6Info, cn)
        Assert.That(iID, [Is].EqualTo(iSecond))
        Assert.That(sDescr, [Is].EqualTo(basFrmTran.lngReturnTxt("GBR", 242, cn)))
    End Sub

    ' "UPDATE Lng SET Lng.Txt = ?" names its SET targets with the table, as Access allows; the
    ' text is kept when the database is opened again.
    <Test>
    Public Sub LangSave_UpdatesThroughTableQualifiedSet_AndKeepsIt()
        Dim aLang(0) As struc_Lang
        aLang(0).sLngRef = "GBR" : aLang(0).iNum = 213 : aLang(0).sTxt = "Text 'quoted' ?" : aLang(0).sNoUpd = ""
        basStrucCode.struc_LangSave("UPDATE", aLang, cn)
        cn.Close()
        cn = basDb.cnOpenDb()
        Assert.That(basFrmTran.lngReturnTxt("GBR", 213, cn), [Is].EqualTo("Text 'quoted' ?"))
    End Sub

    ' Deleting structure row A removes both of its sizes and keeps the comments on B and C,
    ' renumbered to their new rows.
    <Test, Timeout(10000)>
    Public Sub RsStruDelete_RemovesAllTheRowsSizes_AndKeepsOtherComments()
        Dim aStru(2) As struc_RsStru
        aStru(0).iPos = 0 : aStru(0).sPan = "A"
        aStru(1).iPos = 1 : aStru(1).sPan = "B"
        aStru(2).iPos = 2 : aStru(2).sPan = "C"
        Dim aSz(2) As struc_RsStruSz
        aSz(0).iPos = 0 : aSz(0).iSzId = "1"
        aSz(1).iPos = 0 : aSz(1).iSzId = "2"
        aSz(2).iPos = 1 : aSz(2).iSzId = "3"
        Dim aCom(1) As struc_RsCom
        aCom(0).iPos = 1 : aCom(0).sDescr = "on B"
        aCom(1).iPos = 2 : aCom(1).sDescr = "on C"
        basStrucCode.struc_RsStru_Delete(0, aStru, aSz, aCom)
        Assert.That(aStru.Select(Function(s) s.sPan).ToArray, [Is].EqualTo({"B", "C"}))
        Assert.That(aSz.Select(Function(s) s.iSzId & "@" & s.iPos).ToArray, [Is].EqualTo({"3@0"}))
        Assert.That(aCom.Select(Function(c) c.sDescr & "@" & c.iPos).ToArray, [Is].EqualTo({"on B@0", "on C@1"}))
    End Sub

    ' Deleting the only header entry by its row alone ends, leaving the entry blank.
    <Test, Timeout(10000)>
    Public Sub PrtHdrDelCell_RowOnlyDeleteOfTheLastEntry_Ends()
        Dim a(0) As struc_PrtHdr
        a(0).iRow = 0 : a(0).iCol = 2 : a(0).iGc = 5 : a(0).sDescr = "x"
        basStrucCode.struc_prtHdr_DelCell(0, -1, a)
        Assert.That(a(0).iGc, [Is].EqualTo(0))
    End Sub

    ' An entry saved over two lines, as ucGcGrp saves one longer than 1024 characters, loads as
    ' one entry.
    <Test>
    Public Sub GcAreaLoad_TwoLineEntry_GivesOneEntry()
        oSql("INSERT INTO ScGc (ScID, Type, Line, Info) VALUES (9, 'G', 0, ';22;a#'), (9, 'G', 1, ';23;Y')")
        Dim a(0) As struc_AreaGc
        a(0).sArea = ""
        basStrucCode.struc_GcArea_Load("SC;9;", a, cn)
        Assert.That(a.Length, [Is].EqualTo(1))
        Assert.That(a(0).sGcInfo, [Is].EqualTo(";22;a#;23;Y"))
    End Sub

    ' Vertical layout: the body fabric TS1 is shorter than the front's LONGER1, so every fabric
    ' ref is padded; the body's rows are still picked, and with the ratio setting on they carry
    ' the C/W label.
    <Test>
    Public Sub FbStLen_Vertical_PicksTheBodyFabricsRows_WithTheRatioLabel()
        oSql("INSERT INTO Fb (FbID, Dvn, Ref, Descr) VALUES (7, 'MAIN', 'TS1', 'Body'), (8, 'MAIN', 'LONGER1', 'Trim'); " &
             "INSERT INTO FbPanSz (FbID, Pan, FbSz, YnLen) VALUES (7, 'DF', 'FC;12;FW;10', 'MA;0.5'), (8, 'DF', 'FC;14;FW;11', 'MA;0.4'); " &
             "INSERT INTO GcItem (GcID, Ref, Descr) SELECT GcID, '1', 'Ratio shown' FROM Gc WHERE Ref = 'DFLT_FB_KSHDR_CW_INCSHRA'")
        Dim aFb(0) As struc_GcGrpItem
        basStrucCode.struc_GcGrpItem_Default_Load("FB", aFb, cn)
        Dim sOut As String = basFrmTran.Fb_sStLen("0;0;*;7;FR;Front;8;BK;Back;7", aFb, aFb, cn)
        Assert.That(sOut, [Does].Contain("BODY").And.Contain("BACK").And.Not.Contain("FRONT"))
        Assert.That(sOut, [Does].Contain("|C/W|"))
    End Sub

    ' Two sizes of a style use the same local trim: the copy gets one copy of that trim, and both
    ' of its sizes point to it.
    <Test>
    Public Sub CopyGarmentStyle_SharedLocalTrim_IsCopiedOnce()
        oSql("INSERT INTO Rs (RsID, GrmCmp, Dvn, Ref, KsID, Nos, NumTrim) VALUES (1, 'RS', 'MAIN', 'STYLE', 0, 2, 1); " &
             "INSERT INTO RsStru (RsID, Pos, DorT, MachNum) VALUES (1, 1, 'T', 5); " &
             "INSERT INTO RtStruTxt (RtStruID, GrmCmp, Dvn, Ref, GorL, RsID, MachNum) VALUES (40, 'RT', 'MAIN', 'TRIM', 'L', 1, 5); " &
             "INSERT INTO RsStruSz (RsID, Pos, SzID, RtStruID) VALUES (1, 1, 1, 40), (1, 1, 2, 40)")
        Dim iNew As Integer = basFrmTran.copy_GarmentStyle(1, "STYLE", "STYLE2", 1, "MAIN", "MAIN", -1, 0, 1, True, cn)
        Assert.That(oSql("SELECT COUNT(*) FROM RtStruTxt WHERE RsID = ?", iNew), [Is].EqualTo(1))
        Assert.That(oSql("SELECT COUNT(*) FROM RsStruSz s INNER JOIN RtStruTxt t ON s.RtStruID = t.RtStruID WHERE s.RsID = ? AND t.RsID = ?", iNew, iNew), [Is].EqualTo(2))
    End Sub
End Class
