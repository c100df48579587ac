' Binds C1Combo drop-downs to OLE DB query results and composes the printed text of C and W values
' and the main stick length for a set of panels. Each combo loader runs one SELECT on cn, sorted
' only when sFunc is "1", fills a fresh DataSet, rebinds the combo and sizes its drop-down from
' the form width. Fb_sStLen parses its semicolon parameter into panel headers and reads its
' settings from the struc_GcGrpItem arrays. It merges each panel's own Fb sizes over the defaults
' of the body Fb and renders the used panels either as padded lines or as delimited fields.
' sSglItemFrom_SemiColonList is the key-then-value reader it applies to the size and length lists.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module basFrmTran


    ''' <summary>
    ''' Rebinds cboRtDtl to every RtStruDtl row whose GorL is 'G', showing Ref and Descr and
    ''' returning RtStruID as the value. The adapter's Fill opens cn if it is closed and closes it
    ''' again afterwards.
    ''' </summary>
    Public Sub load_cboRtDtl_AllDvnAndMach(ByRef cboRtDtl As C1.Win.C1List.C1Combo, ByVal sFunc As String, ByVal iFrmWidth As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim myds As New DataSet
        Dim sSql As String
        sSql = "SELECT RtStruDtl.RtStruID , RtStruDtl.Ref , RtStruDtl.Descr, RtStruDtl.Act, RtStruDtl.MachNum" & _
               " FROM RtStruDtl" & _
               " WHERE  RtStruDtl.GorL = 'G'"
        ' Only sFunc "1" adds a sort by Ref; any other value leaves the row order to the database.
        Select Case sFunc
            Case "1"
                sSql = sSql & " ORDER BY RtStruDtl.Ref"
        End Select

        'instantiate a new DataAdapter & DataSet
        da = New OleDbDataAdapter(sSql, cn)
        ' The table name "RtStruTxt" must match the lookup that binds the combo below. Disposing
        ' the adapter after Fill is fine because the DataSet keeps the filled rows on its own.
        da.Fill(myds, "RtStruTxt")
        da.Dispose()
        ' connect DDC1 to DataSet

        cboRtDtl.DataSource = Nothing
        ' Clearing the data source and fields first drops the columns of any earlier binding, so
        ' the DisplayColumns lookups below see only this query's columns.
        cboRtDtl.ClearFields()
        ' connect DDC1 to DataSet
        cboRtDtl.DataSource = myds.Tables("RtStruTxt")
        cboRtDtl.ColumnHeaders = False
        cboRtDtl.ValueMember = "RtStruID"
        cboRtDtl.DisplayMember = "Ref"
        ' Hiding the ID, Act and MachNum columns leaves Ref and Descr as the visible drop-down
        ' columns.
        cboRtDtl.Splits.Item(0).DisplayColumns("RtStruID").Visible = False
        cboRtDtl.Splits.Item(0).DisplayColumns("Act").Visible = False
        cboRtDtl.Splits.Item(0).DisplayColumns("MachNum").Visible = False
        ' The drop-down is widened to end 20 units short of the form's right edge: a form width of
        ' 800 and a combo Left of 300 give 480. RightDown then opens it to the right of and below
        ' the box.
        cboRtDtl.DropDownWidth = iFrmWidth - cboRtDtl.Left - 20
        cboRtDtl.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightDown
        ' AutoSize fits the visible columns to their contents, so it has to run after the data is
        ' bound.
        cboRtDtl.Splits.Item(0).DisplayColumns("Ref").AutoSize()
        cboRtDtl.Splits.Item(0).DisplayColumns("Descr").AutoSize()
    End Sub

    ''' <summary>
    ''' Rebinds cboKs to the Ks rows whose Dvn equals the value sDvn returns for "KS" and sDvnSec,
    ''' with Ref and Nos visible and the ID column hidden.
    ''' </summary>
    Public Sub load_cboKs(ByRef cboKs As C1.Win.C1List.C1Combo, ByVal sFunc As String, ByVal sDvnSec As String, ByVal iFrmWidth As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim myds As New DataSet
        Dim sSql As String

        sSql = "SELECT Ks.Ref, Ks.Nos, Ks.KsID FROM Ks" & _
               " WHERE Ks.Dvn = ?"
        ' With sFunc "1" rows are sorted by Ref and then Nos.
        Select Case sFunc
            Case "1"
                sSql = sSql & " ORDER BY Ks.Ref, Ks.Nos"
        End Select
        da = New OleDbDataAdapter(sSql, cn)
        ' OLE DB binds ? placeholders by position, so this single parameter fills the Dvn test.
        ' Appending "" turns the sDvn result into a String, with Nothing becoming an empty string.
        da.SelectCommand.Parameters.AddWithValue("?", sDvn("KS", sDvnSec) & "")
        da.Fill(myds, "Ks")
        da.Dispose()
        ' connect DDC1 to DataSet

        cboKs.DataSource = Nothing
        cboKs.ClearFields()
        ' connect DDC1 to DataSet
        cboKs.DataSource = myds.Tables("Ks")
        cboKs.ColumnHeaders = False
        cboKs.ValueMember = "Ks.Ref"

        cboKs.Splits.Item(0).DisplayColumns("KsId").Visible = False
        cboKs.DropDownWidth = iFrmWidth - cboKs.Left - 20
        cboKs.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightDown
        cboKs.Splits.Item(0).DisplayColumns("Ref").AutoSize()
        cboKs.Splits.Item(0).DisplayColumns("Nos").AutoSize()
        ' Caps the open list at 20 rows before it scrolls.
        cboKs.MaxDropDownItems = 20


    End Sub

    ''' <summary>
    ''' Follows the same pattern as load_cboKs for the Sc table, filtered by sDvn("SC", sDvnSec),
    ''' but it neither autosizes columns nor caps the list length.
    ''' </summary>
    Public Sub load_cboSc(ByRef cboSc As C1.Win.C1List.C1Combo, ByVal sFunc As String, ByVal sDvnSec As String, ByVal iFrmWidth As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim myds As New DataSet
        Dim sSql As String

        sSql = "SELECT Sc.Ref, Sc.Nos, Sc.ScID FROM Sc" & _
               " WHERE Sc.Dvn = ?"
        Select Case sFunc
            Case "1"
                sSql = sSql & " ORDER BY Sc.Ref, Sc.Nos"
        End Select
        da = New OleDbDataAdapter(sSql, cn)
        da.SelectCommand.Parameters.AddWithValue("?", sDvn("SC", sDvnSec) & "")
        da.Fill(myds, "Sc")
        da.Dispose()
        ' connect DDC1 to DataSet

        cboSc.DataSource = Nothing
        cboSc.ClearFields()
        ' connect DDC1 to DataSet
        cboSc.DataSource = myds.Tables("Sc")
        cboSc.ColumnHeaders = False
        cboSc.ValueMember = "Sc.Ref"
        cboSc.Splits.Item(0).DisplayColumns("ScId").Visible = False
        cboSc.DropDownWidth = iFrmWidth - cboSc.Left - 20
    End Sub

    ''' <summary>
    ''' Builds the text for panel C and W values and the main stick length. sParam is split on ";".
    ''' Item 0 picks the layout ("0" lines, "1" delimited), item 2 picks which rows to write, and
    ''' item 3 is the Fb id of the body panel. From item 4 onward come triples of panel ref,
    ''' description and Fb id. Returns "" when nothing qualifies.
    ''' </summary>
    Public Function Fb_sStLen(ByVal sParam As String, ByRef strucGcGrpItemFb() As struc_GcGrpItem, ByRef strucGcGrpPrt() As struc_GcGrpItem, ByRef cn As OleDbConnection) As String
        Dim sReturn As String
        sReturn = ""

        Dim iCurrDp,
            iGcItemID,
            iLoop,
            iPanUsedCnt,
            iPos,
            iDp As Integer
        Dim rCwNum, rConvRate As Double
        Dim sCLine,
            sGcRef,
            sMK6Info As String
        Dim vaPrt(,) As Object
        Dim sNumFmt As String
        Dim vaParam As String()

        ' For "0;;*;12;F1;FRONT;34" the headers become DF/BODY with id 12 and F1/FRONT with id 34.
        vaParam = Split(sParam, ";")

        ' sNumFmt starts as three integer placeholders and gains one # for each decimal place read
        ' below.
        sNumFmt = "###"
        Dim strucFbPanSz() As struc_FbPanSz
        Dim strucFbPanSzN() As struc_FbPanSz
        Dim sStLenUnitGc, sStLenUnitDescr As String

        ' strucFbKsHdr holds one entry per panel, with index 0 always the DF body panel.
        ' strucFbKsHdrPrt collects the rows to print and starts as one empty element.
        Dim strucFbKsHdr(0) As struc_FbKsHdr
        Dim strucFbKsHdrPrt(0) As struc_FbKsHdrPrt

        ReDim strucFbPanSzN(0)
        ReDim strucFbPanSz(0)
        Dim strucFbFull(0) As struc_FbFull ' some corresponding data from FbPanSz

        ReDim vaPrt(0, 5) ' 6 elements in one bit of Prt
        strucFbKsHdr(0).sPanRef = "DF"
        strucFbKsHdr(0).iFbId = vaParam(3)
        strucFbKsHdr(0).sPanDesc = "BODY"
        ' Items after index 3 are read as complete triples. A triple with an empty ref is skipped,
        ' and an empty id is stored as 0, meaning the panel has no Fb of its own.
        For iLoop = 4 To UBound(vaParam) Step 3
            If Not vaParam(iLoop) = "" Then
                ReDim Preserve strucFbKsHdr(UBound(strucFbKsHdr) + 1)
                strucFbKsHdr(UBound(strucFbKsHdr)).bPanUsed = False
                strucFbKsHdr(UBound(strucFbKsHdr)).sPanRef = vaParam(iLoop)
                strucFbKsHdr(UBound(strucFbKsHdr)).sPanDesc = vaParam(iLoop + 1)
                If Not vaParam(iLoop + 2) = "" Then
                    strucFbKsHdr(UBound(strucFbKsHdr)).iFbId = vaParam(iLoop + 2)
                Else
                    strucFbKsHdr(UBound(strucFbKsHdr)).iFbId = 0
                End If
            End If
        Next iLoop

        ' The panel sizes of the body Fb are the defaults that every panel is looked up in.
        struc_FbPanSz_Load(strucFbKsHdr(0).iFbId, strucFbPanSz, cn)
        ' Each setting below is found in strucGcGrpItemFb by its sGcRef, and the position is used
        ' without a -1 test, so these keys are expected to be present.
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_CW_PRTUNIT", strucGcGrpItemFb)
        sMK6Info = strucGcGrpItemFb(iPos).sGcItemRef
        ' The print-unit ref is kept as sMK6Info for dCwUnits. It is also resolved to an item id
        ' whose text, sCLine, is appended to the C and W prefixes.
        iGcItemID = get_iGcItemID("SYS_FB_KSHDR_CW_PRTUNIT", 0, strucGcGrpItemFb(iPos).sGcItemRef, cn)
        sCLine = sGcItemMK6Info(iGcItemID, cn)
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_CWNUM", strucGcGrpItemFb)
        ' The same setting is used twice: as a number passed to dCwUnits and as text in the
        ' prefixes. Option Strict Off lets the string convert to Double implicitly.
        rCwNum = strucGcGrpItemFb(iPos).sGcItemRef 'from strucFbKsHdrGc
        sGcRef = strucGcGrpItemFb(iPos).sGcItemRef 'from strucFbKsHdrGc
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_CW_PRTDP", strucGcGrpItemFb)
        ' A decimal-place count of 2 turns "###" into "###.##" and sets iDp to 2 for rounding the
        ' defaults. A count of 0 or less keeps "###" and leaves iDp at 0.
        If CInt(strucGcGrpItemFb(iPos).sGcItemRef) > 0 Then
            sNumFmt = sNumFmt & "." & StrDup(CInt(strucGcGrpItemFb(iPos).sGcItemRef), "#")
            iDp = strucGcGrpItemFb(iPos).sGcItemRef
        End If
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_CPRE", strucGcGrpItemFb)
        Dim sCPre As String = strucGcGrpItemFb(iPos).sGcItemRef
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_WPRE", strucGcGrpItemFb)
        Dim sWPre As String = strucGcGrpItemFb(iPos).sGcItemRef
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_CW_INCSHRA", strucGcGrpItemFb)
        Dim sIncShRa As String = strucGcGrpItemFb(iPos).sGcItemRef
        ' A stick length unit in strucGcGrpPrt overrides the Fb default; the Fb group is consulted
        ' only when that key is absent (-1).
        iPos = struc_GcGrpItem_iItemPos("sGcRef;SYS_KS_PRT_STLENUNIT", strucGcGrpPrt)
        If iPos = -1 Then
            iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_STLENUNIT", strucGcGrpItemFb)
            sStLenUnitGc = strucGcGrpItemFb(iPos).sGcItemRef
        Else
            sStLenUnitGc = strucGcGrpPrt(iPos).sGcItemRef
        End If
        sStLenUnitDescr = ""
        ' Lengths read from the lists are divided by rConvRate, so they are taken as centimetres:
        ' 25.4 with unit "I" gives 10 in, and 2.5 with "N" gives 25 mm.
        Select Case sStLenUnitGc
            Case "I"
                rConvRate = 2.54
                sStLenUnitDescr = "in"
            Case "M"
                rConvRate = 1
                sStLenUnitDescr = "cm"
            Case "N"
                rConvRate = 0.1
                sStLenUnitDescr = "mm"
        End Select
        iPos = struc_GcGrpItem_iItemPos("sGcRef;DFLT_FB_KSHDR_INCNONDL", strucGcGrpItemFb)
        Dim sIncNonDl As String = strucGcGrpItemFb(iPos).sGcItemRef
        ' This pass fills each header from two sources. Defaults come from the body Fb's panel
        ' sizes (the Df fields). For non-DF panels that have an id, overrides come from that
        ' panel's own Fb.
        For iLoop = 0 To UBound(strucFbKsHdr) ' Populate distinct panels
            iPos = struc_FbPanSz_iItemPos("sPan;" & strucFbKsHdr(iLoop).sPanRef, strucFbPanSz)
            ' strucFbFull is reloaded only for headers with a nonzero id, so an id of 0 leaves the
            ' previous header's Fb data in place for the needle count and ref read below.
            If Not strucFbKsHdr(iLoop).iFbId = 0 Then
                struc_FbFull_Load("0;" & strucFbKsHdr(iLoop).iFbId.ToString, strucFbFull, cn)
            End If
            If Not iPos = -1 Then ' get the default fb values
                ' FC and FW are looked up in the size list, with "0" when missing, then converted
                ' by dCwUnits and rounded to iDp places.
                strucFbKsHdr(iLoop).rCFinDf = Math.Round(dCwUnits(True, sSglItemFrom_SemiColonList("FC", strucFbPanSz(iPos).sFbSz, "0"), sMK6Info, rCwNum), iDp)
                strucFbKsHdr(iLoop).rWFinDf = Math.Round(dCwUnits(True, sSglItemFrom_SemiColonList("FW", strucFbPanSz(iPos).sFbSz, "0"), sMK6Info, rCwNum), iDp)
                ' MA from the length list is divided by rConvRate to give the default length in
                ' the chosen unit.
                strucFbKsHdr(iLoop).rMaStLenDf = sSglItemFrom_SemiColonList("MA", strucFbPanSz(iPos).sYnLen, "0") / rConvRate
                strucFbKsHdr(iLoop).rMaStLenNdlDf = strucFbFull(0).iYnLenNed
                strucFbKsHdr(iLoop).sFbRef = strucFbFull(0).sRef
                strucFbKsHdr(iLoop).bPanUsed = True
            Else
                ' A panel absent from the body sizes gets an empty Fb ref and keeps bPanUsed False
                ' unless the override step below sets it.
                strucFbKsHdr(iLoop).sFbRef = ""
            End If
            ' Overrides come from the panel's own Fb: its entry for this panel ref if there is
            ' one, otherwise its DF entry.
            If Not strucFbKsHdr(iLoop).sPanRef = "DF" And Not strucFbKsHdr(iLoop).iFbId = 0 Then
                struc_FbPanSz_Load(strucFbKsHdr(iLoop).iFbId, strucFbPanSzN, cn)
                iPos = struc_FbPanSz_iItemPos("sPan;" & strucFbKsHdr(iLoop).sPanRef, strucFbPanSzN)
                If iPos = -1 Then
                    iPos = struc_FbPanSz_iItemPos("sPan;DF", strucFbPanSzN)
                End If
                If Not iPos = -1 Then
                    ' Overrides go through Format with sNumFmt rather than Math.Round, so their
                    ' decimal limit comes from the format pattern.
                    strucFbKsHdr(iLoop).rCFin = Format(dCwUnits(True, sSglItemFrom_SemiColonList("FC", strucFbPanSzN(iPos).sFbSz, "0"), sMK6Info, rCwNum), sNumFmt)
                    strucFbKsHdr(iLoop).rWFin = Format(dCwUnits(True, sSglItemFrom_SemiColonList("FW", strucFbPanSzN(iPos).sFbSz, "0"), sMK6Info, rCwNum), sNumFmt)
                    strucFbKsHdr(iLoop).rMaStLen = sSglItemFrom_SemiColonList("MA", strucFbPanSzN(iPos).sYnLen, "0") / rConvRate
                    strucFbKsHdr(iLoop).rMaStLenNdl = strucFbFull(0).iYnLenNed
                    strucFbKsHdr(iLoop).sFbRef = strucFbFull(0).sRef
                    strucFbKsHdr(iLoop).bPanUsed = True
                Else
                    strucFbKsHdr(iLoop).sFbRef = ""
                End If
            End If
        Next iLoop
        ' check that all default panels had CWvals, else stop
        iCurrDp = 1
        ' If any extra panel (index 1 up) has a zero default C or W, iCurrDp becomes 0 and the
        ' body entry at index 0 joins the printed rows; otherwise printing starts at index 1. The
        ' string "0.0" is converted to a number for the compare, so this is a zero test. With no
        ' extra panels the loop does not run, and index 0 is skipped.
        For iLoop = 1 To UBound(strucFbKsHdr)
            If strucFbKsHdr(iLoop).rCFinDf = "0.0" Or _
               strucFbKsHdr(iLoop).rWFinDf = "0.0" Then
                iCurrDp = 0
                Exit For
            End If
        Next iLoop

        ' iPanUsedCnt counts printed rows from -1, so the first used panel lands in element 0 of
        ' strucFbKsHdrPrt; unused panels produce no row.
        iPanUsedCnt = -1
        For iLoop = iCurrDp To UBound(strucFbKsHdr)
            If strucFbKsHdr(iLoop).bPanUsed Then
                iPanUsedCnt = iPanUsedCnt + 1
                ReDim Preserve strucFbKsHdrPrt(iPanUsedCnt)
                strucFbKsHdrPrt(iPanUsedCnt).a_00_PanRef = strucFbKsHdr(iLoop).sPanRef
                strucFbKsHdrPrt(iPanUsedCnt).a_05_FbRef = strucFbKsHdr(iLoop).sFbRef
                strucFbKsHdrPrt(iPanUsedCnt).a_10_PanDesc = strucFbKsHdr(iLoop).sPanDesc.ToString.ToUpper
                ' With sCPre "C", sGcRef "5" and sCLine "X" the prefix reads "C/5X". The W prefix
                ' follows the same pattern.
                strucFbKsHdrPrt(iPanUsedCnt).a_15_CPre = sCPre & "/" & sGcRef & sCLine
                ' show values according to which site (FBKsHdr or Fb) source wins
                If strucFbKsHdr(iLoop).rCFin = 0.0 Then
                    strucFbKsHdrPrt(iPanUsedCnt).a_20_CVal = strucFbKsHdr(iLoop).rCFinDf
                Else
                    strucFbKsHdrPrt(iPanUsedCnt).a_20_CVal = strucFbKsHdr(iLoop).rCFin
                End If
                strucFbKsHdrPrt(iPanUsedCnt).a_25_WPre = sWPre & "/" & sGcRef & sCLine
                If strucFbKsHdr(iLoop).rWFin = 0.0 Then
                    strucFbKsHdrPrt(iPanUsedCnt).a_30_WVal = strucFbKsHdr(iLoop).rWFinDf
                Else
                    strucFbKsHdrPrt(iPanUsedCnt).a_30_WVal = strucFbKsHdr(iLoop).rWFin
                End If
                ' Only the first printed row carries the "C/W" label, and only when the sIncShRa
                ' setting is nonzero.
                If iPanUsedCnt = 0 Then
                    If Not CDbl(sIncShRa) = 0 Then
                        strucFbKsHdrPrt(iPanUsedCnt).a_35_CWRatio = "C/W"
                    Else
                        strucFbKsHdrPrt(iPanUsedCnt).a_35_CWRatio = ""
                    End If
                Else
                    strucFbKsHdrPrt(iPanUsedCnt).a_35_CWRatio = ""
                End If
                ' only want main stick length for 1st panel
                If iPanUsedCnt = 0 Then
                    ' For the first row the stick length is taken from the panel's override, else
                    ' its default, else the body header's default at index 0. Later rows get empty
                    ' stick length fields.
                    strucFbKsHdrPrt(iPanUsedCnt).a_40_StLenDesc = "MAIN S/L"
                    If strucFbKsHdr(iLoop).rMaStLen = 0.0 Then
                        strucFbKsHdrPrt(iPanUsedCnt).a_45_StLenVal = Format(strucFbKsHdr(iLoop).rMaStLenDf, "0.##0")
                        If strucFbKsHdr(iLoop).rMaStLenDf = 0.0 Then
                            strucFbKsHdrPrt(iPanUsedCnt).a_45_StLenVal = Format(strucFbKsHdr(0).rMaStLenDf, "0.##0")
                        End If
                    Else
                        strucFbKsHdrPrt(iPanUsedCnt).a_45_StLenVal = Format(strucFbKsHdr(iLoop).rMaStLen, "0.##0")
                        If strucFbKsHdr(iLoop).rMaStLen = 0.0 Then
                            strucFbKsHdrPrt(iPanUsedCnt).a_45_StLenVal = Format(strucFbKsHdr(0).rMaStLen, "0.##0")
                        End If
                    End If
                    strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit = sStLenUnitDescr
                    ' When sIncNonDl is "Y", the unit gains "/" plus a needle count and "N", such
                    ' as "cm/120N". The default count is used when there is no override length.
                    If sIncNonDl = "Y" Then
                        strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit = strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit & "/"
                        If strucFbKsHdr(iLoop).rMaStLen = 0.0 Then
                            strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit = strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit & strucFbKsHdr(iLoop).rMaStLenNdlDf.ToString & "N"
                        Else
                            strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit = strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit & strucFbKsHdr(iLoop).rMaStLenNdl.ToString & "N"
                        End If
                    End If
                Else
                    strucFbKsHdrPrt(iPanUsedCnt).a_40_StLenDesc = ""
                    strucFbKsHdrPrt(iPanUsedCnt).a_45_StLenVal = ""
                    strucFbKsHdrPrt(iPanUsedCnt).a_50_StLenUnit = ""
                End If
            End If
        Next iLoop
        ' In VB, comparing a String to Nothing also matches an empty string. So an empty or unset
        ' Fb ref on the first row returns "" with no formatting, as does a print array that still
        ' holds only its initial empty element.
        If strucFbKsHdrPrt(0).a_05_FbRef = Nothing Then
            GoTo ExitSub
        End If
        Dim bTheSame As Boolean
        Dim iDiffIdx As Integer
        Dim sDiffFb As String
        Dim vaPan() As String
        ' Layout "0" pads every column to its widest value across rows and writes one line per
        ' row. Layout "1" writes unpadded fields separated by "|", with rows joined by ";".
        Select Case vaParam(0)
            Case "0" 'vertical separate lines
                Dim iaL(10) As Integer
                ' iaL(0) to iaL(9) collect the greatest length of each printable field across all
                ' rows.
                For iLoop = 0 To UBound(strucFbKsHdrPrt)
                    If strucFbKsHdrPrt(iLoop).a_05_FbRef.Length > iaL(0) Then iaL(0) = strucFbKsHdrPrt(iLoop).a_05_FbRef.Length
                    If strucFbKsHdrPrt(iLoop).a_10_PanDesc.Length > iaL(1) Then iaL(1) = strucFbKsHdrPrt(iLoop).a_10_PanDesc.Length
                    If strucFbKsHdrPrt(iLoop).a_15_CPre.Length > iaL(2) Then iaL(2) = strucFbKsHdrPrt(iLoop).a_15_CPre.Length
                    If strucFbKsHdrPrt(iLoop).a_20_CVal.Length > iaL(3) Then iaL(3) = strucFbKsHdrPrt(iLoop).a_20_CVal.Length
                    If strucFbKsHdrPrt(iLoop).a_25_WPre.Length > iaL(4) Then iaL(4) = strucFbKsHdrPrt(iLoop).a_25_WPre.Length
                    If strucFbKsHdrPrt(iLoop).a_30_WVal.Length > iaL(5) Then iaL(5) = strucFbKsHdrPrt(iLoop).a_30_WVal.Length
                    If strucFbKsHdrPrt(iLoop).a_35_CWRatio.Length > iaL(6) Then iaL(6) = strucFbKsHdrPrt(iLoop).a_35_CWRatio.Length
                    If strucFbKsHdrPrt(iLoop).a_40_StLenDesc.Length > iaL(7) Then iaL(7) = strucFbKsHdrPrt(iLoop).a_40_StLenDesc.Length
                    If strucFbKsHdrPrt(iLoop).a_45_StLenVal.Length > iaL(8) Then iaL(8) = strucFbKsHdrPrt(iLoop).a_45_StLenVal.Length
                    If strucFbKsHdrPrt(iLoop).a_50_StLenUnit.Length > iaL(9) Then iaL(9) = strucFbKsHdrPrt(iLoop).a_50_StLenUnit.Length
                Next iLoop
                For iLoop = 0 To UBound(strucFbKsHdrPrt)
                    ' Appending width spaces and then cutting to width left-aligns each value.
                    ' Since the width is the column maximum, nothing is truncated: "BODY" in a
                    ' column 5 wide becomes "BODY ".
                    strucFbKsHdrPrt(iLoop).a_05_FbRef = (strucFbKsHdrPrt(iLoop).a_05_FbRef & StrDup(iaL(0), " ")).Substring(0, iaL(0))
                    strucFbKsHdrPrt(iLoop).a_10_PanDesc = (strucFbKsHdrPrt(iLoop).a_10_PanDesc & StrDup(iaL(1), " ")).Substring(0, iaL(1))
                    strucFbKsHdrPrt(iLoop).a_15_CPre = (strucFbKsHdrPrt(iLoop).a_15_CPre & StrDup(iaL(2), " ")).Substring(0, iaL(2))
                    strucFbKsHdrPrt(iLoop).a_20_CVal = (strucFbKsHdrPrt(iLoop).a_20_CVal & StrDup(iaL(3), " ")).Substring(0, iaL(3))
                    strucFbKsHdrPrt(iLoop).a_25_WPre = (strucFbKsHdrPrt(iLoop).a_25_WPre & StrDup(iaL(4), " ")).Substring(0, iaL(4))
                    strucFbKsHdrPrt(iLoop).a_30_WVal = (strucFbKsHdrPrt(iLoop).a_30_WVal & StrDup(iaL(5), " ")).Substring(0, iaL(5))
                    strucFbKsHdrPrt(iLoop).a_35_CWRatio = (strucFbKsHdrPrt(iLoop).a_35_CWRatio & StrDup(iaL(6), " ")).Substring(0, iaL(6))
                    strucFbKsHdrPrt(iLoop).a_40_StLenDesc = (strucFbKsHdrPrt(iLoop).a_40_StLenDesc & StrDup(iaL(7), " ")).Substring(0, iaL(7))
                    strucFbKsHdrPrt(iLoop).a_45_StLenVal = (strucFbKsHdrPrt(iLoop).a_45_StLenVal & StrDup(iaL(8), " ")).Substring(0, iaL(8))
                    strucFbKsHdrPrt(iLoop).a_50_StLenUnit = (strucFbKsHdrPrt(iLoop).a_50_StLenUnit & StrDup(iaL(9), " ")).Substring(0, iaL(9))
                Next iLoop
                sDiffFb = strucFbKsHdr(0).sFbRef
                ' The body Fb ref is padded the same way so that it compares equal to the padded
                ' a_05_FbRef values; a longer ref is left as it is.
                If Len(sDiffFb) <= iaL(0) Then sDiffFb = (sDiffFb & StrDup(iaL(0), " ")).Substring(0, iaL(0))
                Select Case vaParam(2)
                    ' The * selector writes every row that uses the body Fb, one per line, with
                    ' the C/W ratio wrapped in | only when sIncShRa is nonzero.
                    Case "*"
                        For iLoop = 0 To UBound(strucFbKsHdrPrt) ' write out components
                            If strucFbKsHdrPrt(iLoop).a_05_FbRef = sDiffFb Then
                                If Not sReturn = "" Then sReturn = sReturn & vbNewLine
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_10_PanDesc & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_15_CPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_20_CVal & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_25_WPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_30_WVal & " "
                                If Not CDbl(sIncShRa) = 0 Then
                                    sReturn = sReturn & "|" & strucFbKsHdrPrt(iLoop).a_35_CWRatio & "|"
                                End If
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_40_StLenDesc & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_45_StLenVal & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_50_StLenUnit
                            End If
                        Next iLoop
                    Case Else
                        For iLoop = 0 To UBound(strucFbKsHdrPrt) ' write out components
                            ' Any other selector is a panel ref. It writes that panel's rows whose
                            ' Fb differs from the body Fb, without the description column.
                            If strucFbKsHdrPrt(iLoop).a_00_PanRef = vaParam(2) AndAlso Not strucFbKsHdrPrt(iLoop).a_05_FbRef = sDiffFb Then
                                If Not sReturn = "" Then sReturn = sReturn & vbNewLine
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_15_CPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_20_CVal & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_25_WPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_30_WVal & " "
                                If Not CDbl(sIncShRa) = 0 Then
                                    sReturn = sReturn & "|" & strucFbKsHdrPrt(iLoop).a_35_CWRatio & "|"
                                End If
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_40_StLenDesc & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_45_StLenVal & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_50_StLenUnit
                            End If
                        Next iLoop
                End Select
            Case "1" 'horizontal
                Select Case vaParam(2)
                    Case "*"
                        bTheSame = True
                        sDiffFb = ""
                        ' bTheSame stays True when every printed row has the same Fb ref; the ref
                        ' field is then left empty in the output.
                        For iLoop = 0 To UBound(strucFbKsHdrPrt) 'need to check if all fbrefs are alike
                            If sDiffFb = "" Then
                                sDiffFb = strucFbKsHdrPrt(iLoop).a_05_FbRef
                            ElseIf Not sDiffFb = strucFbKsHdrPrt(iLoop).a_05_FbRef Then
                                bTheSame = False
                                Exit For
                            End If
                        Next iLoop
                        For iLoop = 0 To UBound(strucFbKsHdrPrt) ' write out components
                            ' Only rows for the body Fb are written. They are compared unpadded,
                            ' because layout 1 does no padding.
                            If strucFbKsHdrPrt(iLoop).a_05_FbRef = strucFbKsHdr(0).sFbRef Then
                                If Not sReturn = "" Then sReturn = sReturn & ";"
                                If bTheSame = False Then
                                    sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_05_FbRef & "|"
                                Else
                                    sReturn = sReturn & "|"
                                End If
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_10_PanDesc & "|"
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_15_CPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_20_CVal & "|"
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_25_WPre & " "
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_30_WVal & " "
                                If Not CDbl(sIncShRa) = 0 Then
                                    sReturn = sReturn & "|" & strucFbKsHdrPrt(iLoop).a_35_CWRatio & "|"
                                Else
                                    ' The empty "||" keeps the field count the same whether or not
                                    ' the ratio is shown.
                                    sReturn = sReturn & "||"
                                End If
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_40_StLenDesc & "|"
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_45_StLenVal & "|"
                                sReturn = sReturn & strucFbKsHdrPrt(iLoop).a_50_StLenUnit
                            End If
                        Next iLoop
                    Case "*HAT*"
                        ' *HAT* returns only a stick length value and its unit joined by ";". Each
                        ' entry in the panel list takes the first row that matches it, and "**"
                        ' matches any row.
                        vaPan = Split("DF;F1;B1;S1;**", ";")
                        For iDiffIdx = 0 To UBound(vaPan)
                            For iLoop = 0 To UBound(strucFbKsHdrPrt)
                                If strucFbKsHdrPrt(iLoop).a_00_PanRef = vaPan(iDiffIdx) Or vaPan(iDiffIdx) = "**" Then
                                    sReturn = strucFbKsHdrPrt(iLoop).a_45_StLenVal & ";" & strucFbKsHdrPrt(iLoop).a_50_StLenUnit
                                    Exit For
                                End If
                            Next iLoop
                        Next iDiffIdx
                End Select
        End Select
' Reached both by the early GoTo and by falling through. Any layout or selector not handled above
' leaves sReturn as "".
ExitSub:
        Return sReturn

    End Function

    ''' <summary>
    ''' Returns the item that follows sSearch in a semicolon list, or sNotFoundValue when sSearch is
    ''' not a whole item. For "FC" in "FC;12.5;FW;10" the list becomes ";FC;12.5;FW;10;" and the
    ''' match is at position 1. The cut starts at index 4, leaving "12.5;FW;10;", and the text up to
    ''' the next ";" is "12.5".
    ''' </summary>
    Public Function sSglItemFrom_SemiColonList(ByVal sSearch As String, ByVal sSearchIn As String, ByVal sNotFoundValue As String) As String
        sSglItemFrom_SemiColonList = sNotFoundValue
        ' Wrapping the list in semicolons lets the first and last items match the ";key;" pattern.
        ' Because the pattern has a semicolon on both sides, "FC" cannot match inside "XFC".
        If Not sSearchIn.StartsWith(";") Then sSearchIn = ";" & sSearchIn
        If Not sSearchIn.EndsWith(";") Then sSearchIn = sSearchIn & ";"
        If sSearchIn.Contains(";" & sSearch & ";") Then
            ' InStr is 1-based, so position plus pattern length minus one is the 0-based index
            ' just past the matched ";key;".
            sSearchIn = sSearchIn.Substring(InStr(sSearchIn, ";" & sSearch & ";") + (";" & sSearch & ";").Length - 1)
            sSglItemFrom_SemiColonList = sSearchIn.Substring(0, InStr(sSearchIn, ";") - 1)
        End If
    End Function

End Module
