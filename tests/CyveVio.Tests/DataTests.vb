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

    ' struc_GcItem_iSave leaves its Gc reader open while the INSERT and the read-back run, and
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
End Class
