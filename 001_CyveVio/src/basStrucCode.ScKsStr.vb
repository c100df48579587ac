' Fills caller-owned arrays of structures from an OLE DB database and finds entries in those
' arrays by key. Every routine takes its keys as one semicolon-separated string and splits it. The
' Load routines run parameterised SELECT queries, copy the rows into the ByRef arrays and resize
' those arrays. The iItemPos routines scan an array and return the index of the first match, or
' -1, and other routines call them before indexing. The only shared state is the arrays and the
' connection each caller passes in; struc_KsStr_Load depends on struc_KsStr_Clear, and
' struc_ClrWay_Load depends on struc_ClrWay_iItemPos.
Imports System.Data.OleDb

Partial Module basStrucCode

    ''' <summary>
    ''' Looks up the entry whose sSclBrasaza equals sBrasazaScl and returns its value for the given
    ''' size index. For example, "X" becomes the search "sSclBrasaza;X", and a match at index 2
    ''' returns strucScDtl(2).rValSz(iSize). When nothing matches, the result is -1.
    ''' </summary>
    Function struc_ScDtl_rValue(ByVal sBrasazaScl As String, ByVal iSize As Integer, ByRef strucScDtl() As struc_ScDtl) As Single
        Dim sPos As String = struc_ScDtl_iItemPos("sSclBrasaza;" & sBrasazaScl, strucScDtl)
        ' The position comes back as a string here, so this comparison and the array index below
        ' both rely on implicit numeric conversion.
        If sPos = -1 Then
            struc_ScDtl_rValue = sPos
        Else
            struc_ScDtl_rValue = strucScDtl(sPos).rValSz(iSize)
        End If
    End Function

    ''' <summary>
    ''' sParam is "field;value", where field is "iPos" or "sSclBrasaza". Values are compared as
    ''' text and the first match wins. The result is -1 when nothing matches or the field name
    ''' is unknown. With a non-empty array, a field given without ";value" raises an index
    ''' error.
    ''' </summary>
    Function struc_ScDtl_iItemPos(ByVal sParam As String, ByRef strucScDtl() As struc_ScDtl) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucScDtl)
            Select Case sParamData(0)
                Case "iPos"
                    ' The stored number is compared through ToString, so the search text must be
                    ' written the same way: "7" matches iPos 7, but "07" does not.
                    If strucScDtl(iCnt).iPos.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
                Case "sSclBrasaza"
                    If strucScDtl(iCnt).sSclBrasaza.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_ScDtl_iItemPos = iPos
    End Function

    ''' <summary>
    ''' The first field of sParam is the ScID as an integer. All text lines for that ID are read in
    ''' ascending TxtNum order. The array is resized to exactly the row count, so stale entries
    ''' beyond it are dropped.
    ''' </summary>
    Sub struc_ScTxt_Load(ByVal sParam As String, ByRef strucScTxt() As struc_ScTxt, ByRef cn As OleDbConnection)
        Dim sParamData() As String
        Dim sSql As String
        Dim objcmd As OleDbCommand
        Dim a_da As OleDbDataAdapter
        Dim dt As DataSet
        Dim iCnt As Integer
        Dim row As DataRow

        sParamData = Split(sParam, ";")
        sSql = "" : sSql = ""
        a_da = New OleDbDataAdapter
        sSql = "SELECT * FROM ScTxt WHERE ScTxt.ScID = ? ORDER BY ScTxt.TxtNum"
        objcmd = New OleDbCommand(sSql, cn)
        ' CInt raises an error when the first field is empty or not numeric, so callers must pass
        ' a valid ID.
        objcmd.Parameters.AddWithValue("ScID", CInt(sParamData(0)))
        a_da.SelectCommand = objcmd
        a_da.TableMappings.Add("Table", "ScTxt")
        dt = New DataSet
        a_da.Fill(dt)
        a_da.Dispose()
        ' With zero rows this becomes an empty array with upper bound -1. The fill loop then does
        ' nothing, and struc_ScTxt_iItemPos returns -1 for any search.
        ReDim Preserve strucScTxt(dt.Tables(0).Rows.Count - 1)
        For iCnt = 0 To dt.Tables(0).Rows.Count - 1
            row = dt.Tables(0).Rows(iCnt)
            strucScTxt(iCnt).iTxtNum = CInt(row("TxtNum"))
            ' Descriptions are trimmed on load, so a "Descr" search in struc_ScTxt_iItemPos must
            ' pass the trimmed text.
            strucScTxt(iCnt).sDescr = row("Descr").ToString.Trim
        Next
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Same "field;value" search as struc_ScDtl_iItemPos, with the keys "iTxtNum" and "Descr" (the
    ''' Descr key matches the sDescr member). The first match wins, and -1 means no match or an
    ''' unknown key.
    ''' </summary>
    Function struc_ScTxt_iItemPos(ByVal sParam As String, ByRef strucScTxt() As struc_ScTxt) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucScTxt)
            Select Case sParamData(0)
                Case "iTxtNum"
                    If strucScTxt(iCnt).iTxtNum.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
                Case "Descr"
                    If strucScTxt(iCnt).sDescr.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_ScTxt_iItemPos = iPos
    End Function

    ''' <summary>
    ''' Builds one entry per distinct Scl value for the given ScTolID. Each entry's sTol joins the
    ''' group's rows as "Len;Min;Max" with commas between rows. For example, an Scl "A" with rows
    ''' (10, -0.5, 0.5) and (20, 0, 1) gives sTol "10;-.5;.5,20;0;1".
    ''' </summary>
    Sub struc_ScTol_Load(ByVal sParam As String, ByRef strucScTol() As struc_ScTol, ByRef cn As OleDbConnection)
        Dim sParamData() As String
        Dim sSql As String
        Dim objcmd As OleDbCommand
        Dim a_da As OleDbDataAdapter
        Dim dt As DataSet
        Dim iCnt As Integer
        Dim bEndRead, bFirstt As Boolean

        sParamData = Split(sParam, ";")
        bEndRead = False : bFirstt = True
        a_da = New OleDbDataAdapter
        ' Grouping depends on this ORDER BY: rows with the same Scl must be adjacent for the
        ' next-row comparison to close each group correctly.
        sSql = "SELECT * FROM ScTol WHERE ScTol.ScTolID = ? ORDER BY ScTol.Scl, ScTol.LenNum"
        objcmd = New OleDbCommand(sSql, cn)
        objcmd.Parameters.AddWithValue("ScTolID", CInt(sParamData(0)))
        a_da.SelectCommand = objcmd
        a_da.TableMappings.Add("Table", "ScTxt")
        dt = New DataSet
        a_da.Fill(dt)
        a_da.Dispose()
        ' The first row is read before the loop, so the query must return at least one row; with
        ' an empty result this raises an index error.
        Dim sScl As String = dt.Tables(0).Rows(0)("Scl").ToString.Trim
        Dim sTol As String : sTol = ""

        ' This truncates the caller's array to a single slot. That slot is overwritten by the
        ' first group, and later groups grow the array by one each.
        ReDim Preserve strucScTol(0)
        For iCnt = 0 To dt.Tables(0).Rows.Count - 1

            If sTol <> "" Then sTol = sTol & ","
            sTol = sTol & dt.Tables(0).Rows(iCnt)("Len").ToString & ";"

            ' A zero minimum is kept as written. Non-zero values lose their leading zeros, so 0.25
            ' becomes ".25". A negative value is negated first and given a "-" prefix, so -0.5
            ' becomes "-.5" rather than "-0.5".
            If dt.Tables(0).Rows(iCnt)("MinVal") = 0 Then
                sTol = sTol & dt.Tables(0).Rows(iCnt)("MinVal").ToString
            ElseIf dt.Tables(0).Rows(iCnt)("MinVal") < 0 Then
                sTol = sTol & "-" & (-dt.Tables(0).Rows(iCnt)("MinVal")).ToString.TrimStart("0"c)
            Else
                sTol = sTol & dt.Tables(0).Rows(iCnt)("MinVal").ToString.TrimStart("0"c)
            End If

            sTol = sTol & ";"
            sTol = sTol & dt.Tables(0).Rows(iCnt)("MaxVal").ToString.TrimStart("0"c)

            ' A group ends at the last row, or when the next row's Scl differs from the current
            ' group's trimmed Scl.
            If iCnt = dt.Tables(0).Rows.Count - 1 Then
                bEndRead = True
            ElseIf sScl <> dt.Tables(0).Rows(iCnt + 1)("Scl") Then
                bEndRead = True
            End If

            If bEndRead Then
                ' bFirstt lets the first finished group reuse slot 0, which was created above,
                ' instead of appending an empty slot.
                If bFirstt Then
                    bFirstt = False
                Else
                    ReDim Preserve strucScTol(UBound(strucScTol) + 1)
                End If
                strucScTol(UBound(strucScTol)).sScl = sScl
                ' The tolerance type is taken from the group's last row, so all rows of one Scl
                ' are expected to share it.
                strucScTol(UBound(strucScTol)).sTolType = dt.Tables(0).Rows(iCnt)("TolType")
                strucScTol(UBound(strucScTol)).sTol = sTol
                ' The next group's key and text are prepared only when another row follows. At the
                ' last row they are left as they are, since the loop is ending.
                If Not iCnt = dt.Tables(0).Rows.Count - 1 Then
                    sScl = dt.Tables(0).Rows(iCnt + 1)("Scl").ToString.Trim
                    sTol = ""
                End If
                bEndRead = False
            End If
        Next
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Only the "sScl" key is recognised: "sScl;A" returns the index of the first entry whose sScl
    ''' is "A", and any other key returns -1.
    ''' </summary>
    Function struc_ScTol_iItemPos(ByVal sParam As String, ByRef strucScTol() As struc_ScTol) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucScTol)
            Select Case sParamData(0)
                Case "sScl"
                    If strucScTol(iCnt).sScl.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_ScTol_iItemPos = iPos
    End Function

    ''' <summary>
    ''' sParam is a semicolon-separated list of colourway references. Each reference that is not
    ''' empty and not already in the array gets a new entry whose cLr(1) to cLr(10) hold colours
    ''' built from the red, green and blue fields of its group items. cLr(0) is allocated but never
    ''' set here.
    ''' </summary>
    Sub struc_ClrWay_Load(ByVal sParam As String, ByRef strucClrWay() As struc_ClrWay, ByRef cn As OleDbConnection)
        Dim iCnt, I, iPos As Integer
        Dim sParamData() As String
        Dim sInfo As String : sInfo = ""
        Dim GcGrpItem() As struc_GcGrpItem
        Dim sMK6() As String

        sParamData = Split(sParam, ";")
        ReDim GcGrpItem(0)
        For iCnt = 0 To UBound(sParamData)
            ' Empty fields, such as the one after a trailing ";", are skipped.
            If Not sParamData(iCnt) = "" Then

                ' References already present are skipped, so repeated or earlier-loaded references
                ' are not read from the database again. The array must already be allocated,
                ' because the search calls UBound on it.
                iPos = struc_ClrWay_iItemPos("sRef;" & sParamData(iCnt), strucClrWay)
                If iPos = -1 Then
                    ' The group items for this colourway are loaded into GcGrpItem, which the loop
                    ' below reads.
                    struc_GcGrpItem_Load("CW;" & iGcItemID("EXT_COLWAY", 0, sParamData(iCnt), cn).ToString, 0, 0, GcGrpItem, cn)

                    ' A single slot with an empty sRef is treated as a blank placeholder and
                    ' reused; otherwise the array grows by one.
                    If UBound(strucClrWay) = 0 AndAlso strucClrWay(0).sRef = "" Then
                        iPos = 0
                    Else
                        ReDim Preserve strucClrWay(UBound(strucClrWay) + 1)
                        iPos = UBound(strucClrWay)
                    End If
                    strucClrWay(iPos).sRef = sParamData(iCnt)
                    ' Upper bound 10 gives 11 slots, and the loop fills slots 1 to 10 from group
                    ' items 0 to 9. At least ten group items must therefore be loaded.
                    ReDim Preserve strucClrWay(iPos).cLr(10)
                    For I = 1 To 10
                        sInfo = sGcItemMK6Info(CInt(GcGrpItem(I - 1).sGcItemId), cn)
                        sMK6 = Split(sInfo, ";")
                        ' The info string must hold at least three numeric fields, read as red,
                        ' green and blue in that order. For example, "255;0;0" gives pure red.
                        strucClrWay(iPos).cLr(I) = Color.FromArgb(CInt(sMK6(0)), CInt(sMK6(1)), CInt(sMK6(2)))
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the "sRef" key is recognised. The comparison is exact text, so "ab" and "AB" are
    ''' different references.
    ''' </summary>
    Function struc_ClrWay_iItemPos(ByVal sParam As String, ByRef strucClrWay() As struc_ClrWay) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucClrWay)
            Select Case sParamData(0)
                Case "sRef"
                    If strucClrWay(iCnt).sRef.ToString = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_ClrWay_iItemPos = iPos
    End Function

    ''' <summary>
    ''' The key is "sPanRef_sPanPos_iSzId;ref;pos;sizeId". An entry matches only when all three
    ''' values equal their fields: for example, "sPanRef_sPanPos_iSzId;P1;FR;25" finds PanRef "P1",
    ''' PanPos "FR", SzId 25.
    ''' </summary>
    Function struc_KsStr_iItemPos(ByVal sParam As String, ByRef strucKsStr() As struc_KsStr) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucKsStr)
            Select Case sParamData(0)
                Case "sPanRef_sPanPos_iSzId"
                    ' The field order in sParam is ref, position, size, but the checks are written
                    ' as ref, size, position. The indexes 1, 3 and 2 keep each value paired with
                    ' the right member.
                    If strucKsStr(iCnt).sPanRef.ToString = sParamData(1) And _
                        strucKsStr(iCnt).iSzId.ToString = sParamData(3) And _
                        strucKsStr(iCnt).sPanPos.ToString = sParamData(2) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_KsStr_iItemPos = iPos
    End Function

    Sub struc_KsStr_Clear(ByVal sFunc As String, ByRef strucKsStr() As struc_KsStr)
        ' Purpose   : Initialize the string component 
        '
        ' Inputs    : ByVal sFunc As String              : Text contains the function
        '                                                  information, which are separated
        '                                                  by semicolon (;), e.g. "init".
        '             ByRef strucKsStr As struc_KsStr    : the KsStr component need to
        '                                                  be initialized
        '
        ' Return    : -
        '
        Dim iCnt, iSv, iStartPos, iEndPos As Integer
        Dim sFuncData() As String

        sFuncData = Split(sFunc, ";")
        ' "Y" shrinks the array to one element. Since that element is also the last one, it is
        ' then reset.
        If sFuncData(0) = "Y" Then ReDim Preserve strucKsStr(0)

        ' "CLEAR" resets every element. Any other value, including "Y", resets only the last
        ' element, which suits a slot that was just appended.
        If sFuncData(0) = "CLEAR" Then
            iStartPos = 0 : iEndPos = UBound(strucKsStr)
        Else
            iStartPos = UBound(strucKsStr) : iEndPos = UBound(strucKsStr)
        End If
        For iCnt = iStartPos To iEndPos
            strucKsStr(iCnt).sPanRef = ""
            strucKsStr(iCnt).sPanPos = ""
            strucKsStr(iCnt).iSzId = 0
            strucKsStr(iCnt).iFillClrTop = 0
            strucKsStr(iCnt).iFillClrBot = 0
            strucKsStr(iCnt).sStr = ""
            strucKsStr(iCnt).iRibClr = 0
            strucKsStr(iCnt).iClrWayId = 0
            strucKsStr(iCnt).sAnchPos = ""
            strucKsStr(iCnt).sStrIncRib = ""
            strucKsStr(iCnt).dUDate = Now
            strucKsStr(iCnt).dNDate = Now
            strucKsStr(iCnt).iLoopsTotal = 0
            ' Each element's colour-loop counters are sized to 20 slots (0 to 19) and zeroed. Both
            ' dates are set to the current time.
            ReDim Preserve strucKsStr(iCnt).iLoopsClr(19)
            For iSv = 0 To UBound(strucKsStr(iCnt).iLoopsClr)
                strucKsStr(iCnt).iLoopsClr(iSv) = 0
            Next
        Next

    End Sub

    ''' <summary>
    ''' Same three-part key and field order as struc_KsStr_iItemPos, applied to the print
    ''' structures.
    ''' </summary>
    Function struc_KsStrPrn_iItemPos(ByVal sParam As String, ByRef strucKsStrPrn() As struc_KsStrPrn) As Integer
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        For iCnt = 0 To UBound(strucKsStrPrn)
            Select Case sParamData(0)
                Case "sPanRef_sPanPos_iSzId"
                    If strucKsStrPrn(iCnt).sPanRef.ToString = sParamData(1) And _
                        strucKsStrPrn(iCnt).iSzId.ToString = sParamData(3) And _
                        strucKsStrPrn(iCnt).sPanPos.ToString = sParamData(2) Then
                        iPos = iCnt : Exit For
                    End If
            End Select
        Next
        struc_KsStrPrn_iItemPos = iPos
    End Function

    ''' <summary>
    ''' Resizes the five parallel inner arrays of one entry to the same upper bound, so index i
    ''' refers to one row in all five, and keeps the existing contents.
    ''' </summary>
    Sub struc_KsStrPrn_ResizeInner(ByVal iPos As Integer, ByVal iNewSize As Integer, ByRef strucKsStrPrn() As struc_KsStrPrn)
        ReDim Preserve strucKsStrPrn(iPos).iCou(iNewSize)
        ReDim Preserve strucKsStrPrn(iPos).sClr(iNewSize)
        ReDim Preserve strucKsStrPrn(iPos).sInRpt(iNewSize)
        ReDim Preserve strucKsStrPrn(iPos).sOutRpt(iNewSize)
        ReDim Preserve strucKsStrPrn(iPos).sTxt(iNewSize)
        ' Only the slot at the new upper bound is blanked. Called with the old bound plus one,
        ' this leaves the new row empty; when shrinking, it clears the last remaining row.
        strucKsStrPrn(iPos).iCou(iNewSize) = 0
        strucKsStrPrn(iPos).sClr(iNewSize) = ""
        strucKsStrPrn(iPos).sInRpt(iNewSize) = ""
        strucKsStrPrn(iPos).sOutRpt(iNewSize) = ""
        strucKsStrPrn(iPos).sTxt(iNewSize) = ""
    End Sub

    Sub struc_KsStr_Load(ByVal sFunc As String, ByRef strucKsStrHdr As struc_KsStrHdr, ByRef strucKsStr() As struc_KsStr, ByRef cn As OleDbConnection)
        ' Purpose   : Load th string component from database according
        '             to the string id in the database.
        '
        ' Inputs    : ByVal sFunc As String              : Text contains the function
        '                                                  information, which are separated
        '                                                  by semicolon (;), e.g. "StrID".
        '             ByRef strucKsStrHdr As struc_KsStrHdr
        '                                                : The header information of the 
        '                                                  string. It is separated from
        '                                                  the above one due to the design
        '                                                  convention.
        '             ByRef strucKsStr As struc_KsStr()  : Contain the prepared string
        '                                                : component, data will be input
        '                                                  into this parameter.
        '             ByRef cn As OleDbConnection        : Contain the connected database
        '                                                  information.
        '
        ' Return    : -
        '
        Dim iCnt As Integer
        Dim objCmd As OleDbCommand
        Dim oAdp As OleDbDataAdapter
        Dim oSet As DataSet
        Dim oRow As DataRow
        Dim sFuncData() As String
        Dim sSql As String

        sFuncData = Split(sFunc, ";")

        oAdp = New OleDbDataAdapter
        oSet = New DataSet
        sSql = "SELECT * FROM Str WHERE Str.StrID = ?"
        objCmd = New OleDbCommand(sSql, cn)
        objCmd.Parameters.AddWithValue("StrID", CInt(sFuncData(0)))
        oAdp.SelectCommand = objCmd
        oAdp.TableMappings.Add("Table", "Str")
        oSet = New DataSet
        oAdp.Fill(oSet)
        oAdp.Dispose()
        ' When the StrID is not found, the header and the sequence array are both left unchanged,
        ' and the second query is skipped.
        If oSet.Tables(0).Rows.Count > 0 Then
            oRow = oSet.Tables(0).Rows(0)
            strucKsStrHdr.sRef = oRow("Ref").ToString.Trim
            strucKsStrHdr.iStrId = CInt(oRow("StrId"))
            strucKsStrHdr.iKsId = CInt(oRow("KsId"))
            strucKsStrHdr.sDescr = oRow("Descr").ToString.Trim
            strucKsStrHdr.iUsrID = CInt(oRow("UsrId"))
            strucKsStrHdr.dUDate = CDate(oRow("UpdTime"))
            strucKsStrHdr.dNDate = CDate(oRow("CreTime"))
            strucKsStrHdr.sUnit = oRow("Unit").ToString.Trim
            strucKsStrHdr.iClrWayId = CInt(oRow("ClrWayId"))
            strucKsStrHdr.sAnchPos = oRow("AnchPos").ToString.Trim
            strucKsStrHdr.sStrIncRib = oRow("StrIncRib").ToString.Trim
            oRow = Nothing
            ' The ID is an integer read from the database, so appending it to the SQL yields a
            ' numeric literal. Rows come back in no stated order.
            sSql = "SELECT * FROM StrSeq WHERE StrId = " & strucKsStrHdr.iStrId.ToString
        Else
            sSql = ""
        End If

        If sSql <> "" Then
            objCmd = New OleDbCommand(sSql, cn)
            oAdp.SelectCommand = objCmd
            oAdp.TableMappings.Add("Table", "StrSeq")
            oSet = New DataSet
            oAdp.Fill(oSet)
            oAdp.Dispose()
            If oSet.Tables(0).Rows.Count > 0 Then
                ' Resizing keeps old entries, but the CLEAR call that follows resets every slot.
                ' Nothing from an earlier load survives, and each slot gets its counter arrays
                ' allocated.
                ReDim Preserve strucKsStr(oSet.Tables(0).Rows.Count - 1)
                struc_KsStr_Clear("CLEAR", strucKsStr)
                For iCnt = 0 To oSet.Tables(0).Rows.Count - 1
                    oRow = oSet.Tables(0).Rows(iCnt)
                    strucKsStr(iCnt).sPanRef = oRow("PanRef").ToString.Trim
                    strucKsStr(iCnt).sPanPos = oRow("PanPos").ToString.Trim
                    strucKsStr(iCnt).iSzId = CInt(oRow("SzId"))
                    strucKsStr(iCnt).dUDate = CDate(oRow("UpdTime"))
                    ' Empty fill colours are stored as 0, the same value the clear step uses, so 0
                    ' means no colour here.
                    If oRow("FillTop").ToString.Trim = "" Then
                        strucKsStr(iCnt).iFillClrTop = 0
                    Else
                        strucKsStr(iCnt).iFillClrTop = CInt(oRow("FillTop"))
                    End If
                    If oRow("FillBot").ToString.Trim = "" Then
                        strucKsStr(iCnt).iFillClrBot = 0
                    Else
                        strucKsStr(iCnt).iFillClrBot = CInt(oRow("FillBot"))
                    End If
                    If oRow("RibClr").ToString.Trim = "" Then
                        strucKsStr(iCnt).iRibClr = 0
                    Else
                        strucKsStr(iCnt).iRibClr = CInt(oRow("RibClr").ToString.Trim)
                    End If
                    strucKsStr(iCnt).iClrWayId = CInt(oRow("ClrWayId"))
                    strucKsStr(iCnt).sAnchPos = oRow("AnchPos").ToString.Trim
                    strucKsStr(iCnt).sStrIncRib = oRow("IncRib").ToString.Trim
                    strucKsStr(iCnt).sStr = oRow("StrSeq").ToString.Trim
                    oRow = Nothing
                Next
            End If
        End If

        oSet.Dispose()
    End Sub

    Sub struc_ScKs_Load(ByVal sFunc As String, ByRef sInH_ScKs() As String, ByRef strucScKs() As struc_ScKs, ByRef cn As OleDbConnection)
        ' Purpose   : Load the score component from database according
        '             to the scoreid of GrmChart, ScChart and KsChart in
        '             the database.
        '
        ' Inputs    : ByVal sFunc As String              : Text contains the function
        '                                                  information, which are separated
        '                                                  by semicolon (;), e.g. "5;2;0".
        '             ByRef strucScKs As struc_ScKs      : The score component that need to
        '                                                  be loaded.
        '             ByRef cn As OleDbConnection        : Contain the connected database
        '                                                  information.
        '
        ' Return    : -
        '
        Dim sSql, sCmp As String
        Dim iCnt, iSv As Integer
        Dim objCmd As OleDbCommand
        Dim oAdp As OleDbDataAdapter
        Dim oSet As DataSet
        Dim oRow As DataRow
        Dim sFuncData() As String

        sFuncData = Split(sFunc, ";")
        oAdp = New OleDbDataAdapter
        oSet = New DataSet

        ' sInH_ScKs records which component supplied each value: index 0 is the garment type, 1
        ' the description, 2 the description ID, 3 the fabric data and 4 the size list. Each value
        ' is "CC", "SC", "KS" or blank.
        ReDim Preserve sInH_ScKs(4)
        For iSv = 0 To UBound(sInH_ScKs)
            sInH_ScKs(iSv) = ""
        Next

        ' The result always has exactly one entry. Its size arrays get 21 slots (0 to 20), but
        ' only slots 0 to 19 are ever filled.
        ReDim Preserve strucScKs(0)
        ReDim strucScKs(0).sSzID(20)
        ReDim strucScKs(0).iSzID(20)
        strucScKs(0).iGrmTypeID = 0
        strucScKs(0).sGrmDescr = ""
        strucScKs(0).sGrmDescrID = ""
        strucScKs(0).iFbId = 0
        strucScKs(0).sFbDescr = ""
        strucScKs(0).sFbStLenDescr = ""

        sCmp = ""
        ' sFunc fields 0, 1 and 2 hold the IDs for the "CC", "SC" and "KS" components, in that
        ' order. Because they are processed in order, a later component overwrites what an earlier
        ' one set. For example, with "5;2;0" and a garment type on both rows, row 2 of SC wins and
        ' sInH_ScKs(0) becomes "SC".
        For iCnt = 0 To UBound(sFuncData)
            ' Fields that are blank, "0" or "-1" mean the component is absent, and no query is run
            ' for them.
            If Not sFuncData(iCnt) = "" And Not sFuncData(iCnt) = "0" And Not sFuncData(iCnt) = "-1" Then
                Select Case iCnt
                    Case 0
                        sCmp = "CC"
                    Case 1
                        sCmp = "SC"
                    Case 2
                        sCmp = "KS"
                End Select
                sSql = "SELECT * FROM ScKs WHERE ScKs.ScKsID = ? AND ScKs.GrmCmp = '" & sCmp & "'"
                objCmd = New OleDbCommand(sSql, cn)
                objCmd.Parameters.AddWithValue("ScKsID", CInt(sFuncData(iCnt)))
                oAdp.SelectCommand = objCmd
                oAdp.TableMappings.Add("Table", "ScKs")
                oSet = New DataSet
                oAdp.Fill(oSet)
                oAdp.Dispose()
                If oSet.Tables(0).Rows.Count > 0 Then
                    oRow = oSet.Tables(0).Rows(0)
                    ' The size list is replaced only when the component's first size is positive.
                    ' All 20 slots are then reset before copying, so a later component's list
                    ' replaces an earlier one entirely rather than merging with it.
                    If oRow("SzID1") > 0 Then
                        sInH_ScKs(4) = sCmp
                        For iSv = 1 To 20
                            strucScKs(0).iSzID(iSv - 1) = 0
                            strucScKs(0).sSzID(iSv - 1) = ""
                            If oRow("SzID" & iSv.ToString) > 0 Then
                                strucScKs(0).iSzID(iSv - 1) = oRow("SzID" & iSv.ToString)
                                ' Each non-zero size ID also gets its reference text, read through
                                ' sGcItemRef; zero IDs keep an empty reference.
                                strucScKs(0).sSzID(iSv - 1) = sGcItemRef(oRow("SzID" & iSv.ToString), cn)
                            End If
                        Next
                    End If
                    ' Each of the four groups below is independent. A component that supplies only
                    ' a fabric, for instance, leaves the garment values of an earlier component in
                    ' place.
                    If oRow("GrmTypeID") > 0 Then
                        sInH_ScKs(0) = sCmp
                        strucScKs(0).iGrmTypeID = oRow("GrmTypeID")
                    End If
                    If oRow("GrmDescr").ToString.Trim <> "" Then
                        sInH_ScKs(1) = sCmp
                        strucScKs(0).sGrmDescr = oRow("GrmDescr")
                    End If
                    If oRow("GrmDescrID").ToString.Trim <> "" Then
                        sInH_ScKs(2) = sCmp
                        strucScKs(0).sGrmDescrID = oRow("GrmDescrID")
                    End If
                    If oRow("FbID") > 0 Then
                        sInH_ScKs(3) = sCmp
                        strucScKs(0).iFbId = oRow("FbID")
                        strucScKs(0).sFbDescr = oRow("FbDescr").ToString.Trim
                        strucScKs(0).sFbStLenDescr = oRow("FbStLenDescr").ToString.Trim
                    End If
                    oRow = Nothing
                End If
            End If
        Next
        oSet.Dispose()
    End Sub

    Function struc_ScKS_sScID_and_ScRef(ByVal iNos As Integer, ByRef strucScKs() As struc_ScKs) As String
        ' Purpose   : Obtain the score id and score ref
        '
        ' Inputs    : ByVal iNos As Integer              : Number of score, minima = 1
        '             ByRef strucScKs As struc_ScKs      : The score component that need to
        '                                                  be get its data
        '
        ' Return    : String                             : Contains scid and scref seperate by
        '                                                  scores with seperator = ";", and
        '                                                  between scid and score with seperator
        '                                                  = "#", e.g. "0;0;0#FB;CC;KS"
        '
        Dim iCnt As Integer
        Dim sNewItem1, sNewItem2, sNewItem As String

        sNewItem = "" : sNewItem1 = "" : sNewItem2 = ""
        ' Joins the first iNos size IDs and references, each list separated by ";", with a "#"
        ' between the two lists. For example, with iNos 2, IDs 25 and 30 and references "S" and
        ' "M", the result is "25;30#S;M". With iNos 0 it is "#", and iNos must not exceed 21.
        For iCnt = 0 To iNos - 1
            ' In a single-line If, both statements after the colon run only when the condition
            ' holds, so the two lists get their separators together.
            If sNewItem1 <> "" Then sNewItem1 = sNewItem1 & ";" : sNewItem2 = sNewItem2 & ";"
            sNewItem1 = sNewItem1 & strucScKs(0).iSzID(iCnt).ToString
            sNewItem2 = sNewItem2 & strucScKs(0).sSzID(iCnt)
        Next
        sNewItem = sNewItem1 & "#" & sNewItem2
        struc_ScKS_sScID_and_ScRef = sNewItem
    End Function

    Function struc_ScKs_iItemPos(ByVal sParam As String, ByRef strucScKs() As struc_ScKs) As Integer
        ' Purpose   : To search the position of a size id in the score component.
        '
        ' Inputs    : ByVal sParam As String             : Search parameter, which contains
        '                                                  "1;SzID", e.g. "1;25"
        '             ByRef strucScKs As struc_ScKs      : The score component array with all
        '                                                  size ids.
        '
        ' Return    : Integer                            : The position of the size id in
        '                                                  the size id array.
        '
        Dim iCnt As Integer
        Dim sParamData() As String
        Dim iPos As Integer = -1

        sParamData = Split(sParam, ";")
        ' The mode field "1" is compared with the number 1 through implicit conversion. Any other
        ' mode returns -1 without searching.
        Select Case sParamData(0)
            Case 1
                ' Only slots 0 to 19 are searched, and the first slot whose ID text equals the
                ' value wins. For example, "1;25" returns the index of size ID 25. Empty slots
                ' hold 0, so "1;0" matches the first unused slot.
                For iCnt = 0 To 19
                    If strucScKs(0).iSzID(iCnt).ToString.Trim = sParamData(1) Then
                        iPos = iCnt : Exit For
                    End If
                Next iCnt
        End Select
        struc_ScKs_iItemPos = iPos
    End Function

End Module
