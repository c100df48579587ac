' Builds print and display structures for Sc, Ks and related documents from OleDb queries on a
' connection the caller opens and owns. struc_DataForHdr_Load fills element 0 of a header array
' from the requested Sc or Ks row, its linked partner row, ScKs garment rows, GrmType, Fb and
' general-code lookups. struc_GcArea_Load joins ordered Info fragments into text entries and
' appends them to the caller's array. struc_ScSclPrtCtrl_Load splits one delimited text into
' per-scale print-control flags. The iItemPos functions do linear searches of those arrays, and
' iGcItemID resolves a general-code item id from two references.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module basStrucCode

    ''' <summary>
    ''' sParam is "type;id", with type "SC" or "KS", and element 0 of the caller's array must
    ''' already exist. Any other type skips both record queries, so only the defaults below and the
    ''' later lookups apply. aryParam(1) is also read at the very end, so sParam needs at least one
    ''' semicolon.
    ''' </summary>
    Public Sub struc_DataForHdr_Load(ByVal sParam As String, _
                                     ByRef strucDataForHdr() As struc_DataForHdr, _
                                     ByRef cn As OleDbConnection)

        Dim dsData As DataSet
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim rowData As DataRow
        Dim iRowNo, iUnitID As Integer
        Dim sSql, sSql1, sSql2, sCoCode As String
        Dim sArySzIn(1) As String
        Dim bGrmType As Boolean
        Dim iCtr As Integer

        Dim aryParam() As String
        aryParam = Split(sParam, ";")

        Dim sCoName As String = ""
        Dim sRef As String = ""

        ' The company line comes from the DFLT_AA_CO_CODE default, and any code not listed here
        ' falls to the last case.
        sCoCode = basFrmTran.sGetDefault("DFLT_AA_CO_CODE", cn)
        Select Case sCoCode
            Case "JJ"
                strucDataForHdr(0).sCoName = "Example Weavers Ltd, Mill Road, Northtown"
            Case "JS"
                strucDataForHdr(0).sCoName = "Sample Knitting Co, Valley Works, Midtown"
            Case "HK"
                strucDataForHdr(0).sCoName = "Demo Garments Limited, Southtown"
            Case "OO"
                strucDataForHdr(0).sCoName = "Placeholder Fabrica, Rua Exemplo, Westtown"
            Case Else
                strucDataForHdr(0).sCoName = "A Company Limited, Anytown"
        End Select

        ' Resetting these fields lets the ScKs loop later fill each garment field only while it is
        ' still 0 or empty. iTolId and sKsRefAlt are not reset here, so they keep whatever the
        ' caller's array already held.
        strucDataForHdr(0).sRef = ""
        strucDataForHdr(0).iNos = 0
        strucDataForHdr(0).iUsr = 0
        strucDataForHdr(0).sUpdDate = ""
        strucDataForHdr(0).sCreDate = ""
        strucDataForHdr(0).sPrtDate = FormatDateTime(Now, DateFormat.ShortDate)
        strucDataForHdr(0).sPrtTitle = ""
        strucDataForHdr(0).sUnit = ""
        strucDataForHdr(0).sUnitDescr = ""
        strucDataForHdr(0).iGrmType = 0
        strucDataForHdr(0).sGrmTypeRef = ""
        strucDataForHdr(0).sGrmTypeDescr = ""
        strucDataForHdr(0).sDescr = ""
        strucDataForHdr(0).iFbId = 0
        strucDataForHdr(0).sFbDescr = ""
        strucDataForHdr(0).sFbRef = ""
        strucDataForHdr(0).sTolDescr = ""
        strucDataForHdr(0).sTolRef = ""
        strucDataForHdr(0).bDescr = True
        strucDataForHdr(0).bGrmType = True
        strucDataForHdr(0).bFbId = True
        strucDataForHdr(0).iScId = 0
        strucDataForHdr(0).sScRef = ""
        strucDataForHdr(0).iKsId = 0
        strucDataForHdr(0).sKsRef = ""
        strucDataForHdr(0).iStrId = 0
        strucDataForHdr(0).sStrRef = ""
        strucDataForHdr(0).sRsAll_For_Ks = ""
        strucDataForHdr(0).sTmRef = ""
        strucDataForHdr(0).sTmDvnNo = ""
        ' sArySzIn lists which ScKs components to consult and in what priority order. It stays
        ' empty for other types, so the ScKs loop does nothing for them.
        sArySzIn(0) = ""
        sArySzIn(1) = ""

        If aryParam(0) = "SC" Then
            sSql = "SELECT * FROM Sc " & _
                   "WHERE Sc.ScID = " & CInt(aryParam(1))

            cmd = New OleDbCommand(sSql, cn)
            da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            da.TableMappings.Add("Table", "ScTxt")
            dsData = New DataSet
            da.Fill(dsData)
            da.Dispose()

            strucDataForHdr(0).iScId = CInt(aryParam(1))

            If dsData.Tables(0).Rows.Count > 0 Then
                ' iRowNo is never assigned, so it stays 0 and the first returned row is used.
                rowData = dsData.Tables(0).Rows(iRowNo)
                strucDataForHdr(0).sRef = rowData("Ref").ToString.Trim
                strucDataForHdr(0).sScRef = rowData("Ref").ToString.Trim
                ' Nos and UsrID are assigned through implicit conversion, which Option Strict Off
                ' allows.
                strucDataForHdr(0).iNos = rowData("Nos")
                strucDataForHdr(0).iUsr = rowData("UsrID")

                strucDataForHdr(0).sUpdDate = FormatDateTime(rowData("UpdTime"), DateFormat.ShortDate)
                ' A null CreTime falls back to UpdTime, so sCreDate always holds a date whenever a
                ' row is found.
                If IsDBNull(rowData("CreTime")) Then
                    strucDataForHdr(0).sCreDate = FormatDateTime(rowData("UpdTime"), DateFormat.ShortDate)
                Else
                    strucDataForHdr(0).sCreDate = FormatDateTime(rowData("CreTime"), DateFormat.ShortDate)
                End If
                strucDataForHdr(0).sUnit = rowData("Unit").ToString.Trim

                strucDataForHdr(0).iKsId = rowData("KsID")


                rowData = Nothing

            End If

            ' iKsId stays 0 when the Sc row is missing or its KsID is 0, and then no Ks reference
            ' is fetched.
            If strucDataForHdr(0).iKsId <> 0 Then
                strucDataForHdr(0).sKsRef = get_sKsRefSz(1, strucDataForHdr(0).iKsId, cn)
            End If
            ' The Sc row is consulted before its linked Ks row, so the Sc values win wherever both
            ' exist.
            sArySzIn(0) = "SC"
            sArySzIn(1) = "KS"

        ElseIf aryParam(0) = "KS" Then
            sSql = "SELECT * FROM Ks " & _
                   "WHERE Ks.KsID = " & CInt(aryParam(1))

            cmd = New OleDbCommand(sSql, cn)
            da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            da.TableMappings.Add("Table", "Ks")
            dsData = New DataSet
            da.Fill(dsData)
            da.Dispose()

            ' The id is stored even when no Ks row matches, so the ScKs lookup for this Ks still
            ' runs.
            strucDataForHdr(0).iKsId = CInt(aryParam(1))

            If dsData.Tables(0).Rows.Count > 0 Then
                rowData = dsData.Tables(0).Rows(iRowNo)
                strucDataForHdr(0).sRef = rowData("Ref").ToString.Trim
                strucDataForHdr(0).sKsRef = rowData("Ref").ToString.Trim
                ' sKsRefAlt is filled only on this branch.
                strucDataForHdr(0).sKsRefAlt = rowData("RefAlt").ToString.Trim
                strucDataForHdr(0).iNos = rowData("Nos")
                strucDataForHdr(0).iUsr = rowData("UsrID")

                strucDataForHdr(0).sUpdDate = FormatDateTime(rowData("UpdTime"), DateFormat.ShortDate)
                If IsDBNull(rowData("CreTime")) Then
                    strucDataForHdr(0).sCreDate = FormatDateTime(rowData("UpdTime"), DateFormat.ShortDate)
                Else
                    strucDataForHdr(0).sCreDate = FormatDateTime(rowData("CreTime"), DateFormat.ShortDate)
                End If

                ' ScId links the Ks to its parent Sc. Unit is then taken from that Sc row, so in
                ' both branches sUnit comes from Sc.
                strucDataForHdr(0).iScId = rowData("ScId")

                rowData = Nothing

            End If

            If strucDataForHdr(0).iScId <> 0 Then

                sSql = "SELECT * FROM Sc " & _
                   "WHERE Sc.ScID = " & strucDataForHdr(0).iScId.ToString

                cmd = New OleDbCommand(sSql, cn)
                da = New OleDbDataAdapter()
                da.SelectCommand = cmd
                da.TableMappings.Add("Table", "Sc")
                dsData = New DataSet
                da.Fill(dsData)
                da.Dispose()

                If dsData.Tables(0).Rows.Count > 0 Then
                    rowData = dsData.Tables(0).Rows(iRowNo)
                    strucDataForHdr(0).sUnit = rowData("Unit").ToString.Trim
                    strucDataForHdr(0).sScRef = rowData("Ref").ToString.Trim

                    rowData = Nothing

                End If

            End If

            ' For a Ks, its own ScKs row takes priority over the parent Sc's row.
            sArySzIn(0) = "KS"
            sArySzIn(1) = "SC"
        End If

        'then code fo rincluding the grmtype dets on the hdr
        For iCtr = 0 To UBound(sArySzIn)
            ' Both ScKs queries filter on GrmCmp, and ScKsID is matched against either an Sc id or
            ' a Ks id depending on that value.
            If sArySzIn(iCtr) <> "" Then
                sSql2 = ""
                ' The component named in sParam is queried with the parameter id and bGrmType
                ' True. The linked component uses its stored id and bGrmType False, and is skipped
                ' when that id is 0 or less.
                Select Case sArySzIn(iCtr)
                    Case "SC"
                        If aryParam(0) = "SC" Then
                            sSql2 = "SELECT * FROM ScKs " & _
                                    "WHERE ScKs.ScKsID = " & CInt(aryParam(1)) & _
                                    " AND ScKs.GrmCmp = 'SC'"
                            bGrmType = True
                        ElseIf strucDataForHdr(0).iScId > 0 Then
                            sSql2 = "SELECT * FROM ScKs " & _
                                    "WHERE ScKs.ScKsID = " & CStr(strucDataForHdr(0).iScId) & _
                                    " AND ScKs.GrmCmp = 'SC'"
                            bGrmType = False
                        End If
                    Case "KS"
                        If aryParam(0) = "KS" Then
                            sSql2 = "SELECT * FROM ScKs " & _
                                    "WHERE ScKs.ScKsID = " & CInt(aryParam(1)) & _
                                    " AND ScKs.GrmCmp = 'KS'"
                            bGrmType = True
                        ElseIf strucDataForHdr(0).iKsId > 0 Then
                            sSql2 = "SELECT * FROM ScKs " & _
                                   "WHERE ScKs.ScKsID = " & CStr(strucDataForHdr(0).iKsId) & _
                                   " AND ScKs.GrmCmp = 'KS'"
                            bGrmType = False
                        End If
                End Select

                If sSql2 <> "" Then
                    cmd = New OleDbCommand(sSql2, cn)
                    da = New OleDbDataAdapter()
                    da.SelectCommand = cmd
                    da.TableMappings.Add("Table", "ScKs")
                    dsData = New DataSet
                    da.Fill(dsData)
                    da.Dispose()

                    If dsData.Tables(0).Rows.Count > 0 Then
                        rowData = dsData.Tables(0).Rows(0)
                        ' The first component with a non-zero or non-empty value supplies each
                        ' field, and its flag records whether it was the document's own row.
                        ' Example: for KS 12 linked to Sc 5, if KS 12's row has GrmTypeID 0, Sc
                        ' 5's row supplies iGrmType and bGrmType becomes False. If neither row has
                        ' a value, the flags keep their True defaults.
                        If strucDataForHdr(0).iGrmType = 0 Then
                            strucDataForHdr(0).iGrmType = CInt(rowData("GrmTypeID"))
                            strucDataForHdr(0).bGrmType = bGrmType
                        End If
                        If strucDataForHdr(0).sDescr = "" Then
                            strucDataForHdr(0).sDescr = rowData("GrmDescr").ToString.Trim
                            strucDataForHdr(0).bDescr = bGrmType
                        End If
                        ' sFbDescr is set only together with iFbId, so both come from the same
                        ' ScKs row.
                        If strucDataForHdr(0).iFbId = 0 Then
                            strucDataForHdr(0).iFbId = CInt(rowData("FbId"))
                            strucDataForHdr(0).sFbDescr = rowData("FbDescr").ToString.Trim
                            strucDataForHdr(0).bFbId = bGrmType
                        End If


                        rowData = Nothing

                    End If
                End If
            End If

        Next
        'grmtype det for thiss pecific gmrtype
        If strucDataForHdr(0).iGrmType <> 0 Then
            ' Only the first table is read, so the table-mapping name has no effect on the result.
            sSql1 = "SELECT * FROM GrmType " & _
                    "WHERE GrmType.GrmTypeID = " & strucDataForHdr(0).iGrmType.ToString

            cmd = New OleDbCommand(sSql1, cn)
            da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            da.TableMappings.Add("Table", "ScKs")
            dsData = New DataSet
            da.Fill(dsData)
            da.Dispose()

            If dsData.Tables(0).Rows.Count > 0 Then
                rowData = dsData.Tables(0).Rows(iRowNo)
                strucDataForHdr(0).sGrmTypeRef = rowData("Ref").ToString.Trim
                strucDataForHdr(0).sGrmTypeDescr = rowData("Descr").ToString.Trim
                rowData = Nothing

            End If
        End If

        ' sFbRef always comes from Fb, but the Fb description is used only when the ScKs row gave
        ' an empty FbDescr.
        If strucDataForHdr(0).iFbId <> 0 Then
            sSql1 = "SELECT * FROM Fb " & _
                    "WHERE Fb.FbID = " & strucDataForHdr(0).iFbId.ToString

            cmd = New OleDbCommand(sSql1, cn)
            da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            da.TableMappings.Add("Table", "ScKs")
            dsData = New DataSet
            da.Fill(dsData)
            da.Dispose()

            If dsData.Tables(0).Rows.Count > 0 Then
                rowData = dsData.Tables(0).Rows(iRowNo)
                strucDataForHdr(0).sFbRef = rowData("Ref").ToString.Trim
                If strucDataForHdr(0).sFbDescr = "" Then
                    strucDataForHdr(0).sFbDescr = rowData("Descr").ToString.Trim
                End If
                rowData = Nothing

            End If
        End If

        'Unit descr
        If Not strucDataForHdr(0).sUnit = "" Then
            ' The unit code is resolved to an item of the SYS_GEN_UNIT general code, and then to
            ' that item's description.
            iUnitID = iGcItemID("SYS_GEN_UNIT", 0, strucDataForHdr(0).sUnit, cn)
            strucDataForHdr(0).sUnitDescr = sGcItemDescr(iUnitID, cn)
        End If

        'tol
        If strucDataForHdr(0).iTolId > 0 Then
            strucDataForHdr(0).sTolRef = sGcItemRef(strucDataForHdr(0).iTolId, cn)
            strucDataForHdr(0).sTolDescr = sGcItemDescr(strucDataForHdr(0).iTolId, cn)
        End If

        ' Only the last DataSet created is disposed here, and only when the id part is not the
        ' text "0".
        If Not aryParam(1) = "0" Then
            dsData.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' sParam is "area;id;type". SC, KS and RS select their Gc tables, while any other area is
    ''' matched as GcGrpItem.GrmCmp with the id as GcItemID. An empty type loads all types, and rows
    ''' are ordered by Type and then Line.
    ''' </summary>
    Public Sub struc_GcArea_Load(ByVal sParam As String, _
                                 ByRef strucGcArea() As struc_AreaGc, _
                                 ByRef cn As OleDbConnection)


        Dim dsData As DataSet
        Dim da As OleDbDataAdapter
        Dim rowData As DataRow
        Dim iAreaCnt, iCnt, iRowPos As Integer
        Dim sSql As String
        Dim sTag As String
        Dim sSqlValues As New List(Of String)

        Dim aryParam() As String
        aryParam = Split(sParam, ";")

        da = New OleDbDataAdapter()
        sSql = ""
        Select Case aryParam(0)
            Case "SC"
                sSql = "SELECT * FROM ScGC " & _
                       "WHERE ScGc.ScID = " & CInt(aryParam(1))


                ' Values bound to "?" are positional, so sSqlValues must be filled in the same
                ' order as the placeholders appear in the SQL.
                If Not aryParam(2) = "" Then
                    sSql = sSql & " AND ScGc.Type = ?"
                    sSqlValues.Add(aryParam(2))
                End If

                sSql = sSql & " ORDER BY ScGc.Type, ScGc.Line"

            Case "KS"
                sSql = "SELECT * FROM KsGc " & _
                       "WHERE KsGc.KsID = " & CInt(aryParam(1))

                If Not aryParam(2) = "" Then
                    sSql = sSql & " AND KsGc.Type = ?"
                    sSqlValues.Add(aryParam(2))
                End If

                sSql = sSql & " ORDER BY KsGc.Type, KsGc.Line"

            Case "RS"
                sSql = "SELECT * FROM RsGc " & _
                       "WHERE RsGc.RsID = " & CInt(aryParam(1))

                If Not aryParam(2) = "" Then
                    sSql = sSql & " AND RsGc.Type = ?"
                    sSqlValues.Add(aryParam(2))
                End If

                sSql = sSql & " ORDER BY RsGc.Type, RsGc.Line"
            Case Else
                sSql = "SELECT * FROM GcGrpItem " & _
                 "WHERE GcGrpItem.GcItemID = " & CInt(aryParam(1)) & " AND GcGrpItem.GrmCmp = ? "
                sSqlValues.Add(aryParam(0))


                If Not aryParam(2) = "" Then
                    sSql = sSql & " AND GcGrpItem.Type = ?"
                    sSqlValues.Add(aryParam(2))
                End If

                sSql = sSql & " ORDER BY GcGrpItem.Type, GcGrpItem.Line"
        End Select

        Dim cmd1 As New OleDbCommand(sSql, cn)
        For Each sValue As String In sSqlValues
            cmd1.Parameters.AddWithValue("?", sValue)
        Next
        da.SelectCommand = cmd1
        da.TableMappings.Add("Table", "ScTxt")

        dsData = New DataSet

        da.Fill(dsData)
        da.Dispose()

        ' Each Line-0 row opens a new entry, so counting them gives the number of entries. This
        ' count relies on every group beginning with a Line-0 row.
        iAreaCnt = 0
        For iCnt = 0 To dsData.Tables(0).Rows.Count - 1
            rowData = dsData.Tables(0).Rows(iCnt)
            If rowData("Line") = 0 Then
                iAreaCnt = iAreaCnt + 1
            End If
        Next

        ' An empty sArea in element 0 marks the array as a blank placeholder, so writing starts at
        ' 0 and one fewer new slot is needed. Example: a one-element blank array and 3 entries
        ' gives iAreaCnt 2 and a new size of 0+2+1 = 3. A two-element filled array and 3 entries
        ' gives a size of 1+3+1 = 5, with writes to indexes 2 to 4.
        If strucGcArea(0).sArea.ToString.Trim = "" Then
            iRowPos = 0
            iAreaCnt = iAreaCnt - 1
        Else
            iRowPos = UBound(strucGcArea) + 1
        End If
        If iAreaCnt > 0 Then
            System.Array.Resize(Of struc_AreaGc)(strucGcArea, UBound(strucGcArea) + iAreaCnt + 1)
        End If
        sTag = ""

        'cycle through each record in the dataset. any time a back-up is found, the sTxtTag built to the point is entered to the curent row of strucGcArea 
        For iCnt = 0 To dsData.Tables(0).Rows.Count - 1
            ' Info fragments are joined in Line order within each Type. The Trim is not applied,
            ' so any spacing inside the stored fragments is kept.
            rowData = dsData.Tables(0).Rows(iCnt)
            sTag = CStr(sTag + rowData("Info"))
            ' An entry is closed by the row before the next Line-0 row and by the last row. The
            ' closing row's Info is appended first, and its Type is stored.
            If iCnt = dsData.Tables(0).Rows.Count - 1 OrElse dsData.Tables(0).Rows(iCnt + 1)("Line") = 0 Then
                ' sArea stores the first parameter token, so for GcGrpItem rows it holds the
                ' GrmCmp value passed in.
                strucGcArea(iRowPos).sArea = aryParam(0)
                strucGcArea(iRowPos).sType = rowData("Type")
                strucGcArea(iRowPos).sGcInfo = sTag
                sTag = ""
                iRowPos = iRowPos + 1
            End If
            rowData = Nothing
        Next

        dsData.Dispose()

    End Sub
    ''' <summary>
    ''' The first sParam token is the ScID. Its type 'C' rows are joined into one text made of
    ''' '#'-separated segments. Each segment is ';'-separated: field 1 is the scale, fields from 2
    ''' onward are general-code item ids, and field 0 is not read.
    ''' </summary>
    Public Sub struc_ScSclPrtCtrl_Load(ByVal sParam As String, _
                                       ByRef strucScSclPrtCtrl() As struc_ScSclPrtCtrl, _
                                       ByRef cn As OleDbConnection)


        Dim dsData As DataSet
        Dim da As OleDbDataAdapter
        Dim rowData As DataRow
        Dim iCnt, iCnt1 As Integer

        Dim sSql As String
        Dim strucGcItem(0) As struc_GcItem

        Dim sScSclArry() As String
        Dim iScSclItemID As Integer

        Dim aryParam() As String
        aryParam = Split(sParam, ";")

        da = New OleDbDataAdapter()

        ' The SYS_SCL_PRT_CTRL items loaded here are searched by id below, and their Ref values
        ' decide which flags are set.
        struc_GcItem_Load("SYS_SCL_PRT_CTRL;;Ref", strucGcItem, cn)

        sSql = "SELECT * FROM ScGC " & _
              "WHERE ScGc.ScID = " & CInt(aryParam(0))

        sSql = sSql & " AND ScGc.Type = 'C'"
        sSql = sSql & " ORDER BY ScGc.Type, ScGc.Line"

        Dim cmd1 As New OleDbCommand(sSql, cn)
        da.SelectCommand = cmd1
        da.TableMappings.Add("Table", "ScTxt")

        dsData = New DataSet
        da.Fill(dsData)
        da.Dispose()

        Dim sTxt, sScSclArryItems() As String


        sTxt = ""
        For iCnt = 0 To dsData.Tables(0).Rows.Count - 1
            rowData = dsData.Tables(0).Rows(iCnt)
            sTxt = sTxt + rowData("Info")
            rowData = Nothing
        Next
        ' Empty text still leaves exactly one cleared element, so callers can read index 0.
        If sTxt = "" Then
            ReDim Preserve strucScSclPrtCtrl(0)
            strucScSclPrtCtrl(0).sScl = ""
            strucScSclPrtCtrl(0).bGridOn = False
            strucScSclPrtCtrl(0).bGridOff = False
            strucScSclPrtCtrl(0).bSzHdr = False
            strucScSclPrtCtrl(0).bBlankLine = False
        Else
            sScSclArry = Split(sTxt, "#")
            ' The array is resized to exactly one element per '#' segment. Each segment needs at
            ' least two ';' fields, because field 1 is read unconditionally.
            ReDim Preserve strucScSclPrtCtrl(UBound(sScSclArry))
            For iCnt = 0 To UBound(sScSclArry)
                sScSclArryItems = Split(sScSclArry(iCnt), ";")

                strucScSclPrtCtrl(iCnt).sScl = sScSclArryItems(1)
                strucScSclPrtCtrl(iCnt).bGridOn = False
                strucScSclPrtCtrl(iCnt).bGridOff = False
                strucScSclPrtCtrl(iCnt).bSzHdr = False
                strucScSclPrtCtrl(iCnt).bBlankLine = False


                'set the bool to true if found any of these in the array
                For iCnt1 = 2 To UBound(sScSclArryItems)
                    ' Example: a segment "x;M;101;104" gives sScl "M", and then items 101 and 104
                    ' are looked up. A Ref of "10" sets bBlankLine, "20" sets bSzHdr, "30" sets
                    ' bGridOn and "40" sets bGridOff. Ids that are not found, or have any other
                    ' Ref, change nothing.
                    iScSclItemID = struc_GcItem_iItemPos("iGcItemID;" & sScSclArryItems(iCnt1) & ";0", strucGcItem)
                    If iScSclItemID >= 0 Then
                        Select Case strucGcItem(iScSclItemID).sRef
                            Case "10"
                                strucScSclPrtCtrl(iCnt).bBlankLine = True
                            Case "20"
                                strucScSclPrtCtrl(iCnt).bSzHdr = True
                            Case "30"
                                strucScSclPrtCtrl(iCnt).bGridOn = True
                            Case "40"
                                strucScSclPrtCtrl(iCnt).bGridOff = True
                        End Select
                    End If
                Next

            Next
        End If

        dsData.Dispose()


    End Sub
    ''' <summary>
    ''' Returns the index of the first element whose sScl equals the second token, or -1 if none
    ''' does. Any key other than "sScl" matches nothing, so it also returns -1.
    ''' </summary>
    Public Function struc_ScSclPrtCtrl_iItemPos(ByVal sParam As String, _
                                        ByRef strucScSclPrtCtrl() As struc_ScSclPrtCtrl _
                                        ) As Integer


        Dim iCnt As Integer
        Dim aryParam() As String
        Dim iItemPos As Integer

        iItemPos = -1

        aryParam = Split(sParam, ";")

        For iCnt = 0 To UBound(strucScSclPrtCtrl)
            Select Case aryParam(0)
                Case "sScl"
                    If Not strucScSclPrtCtrl(iCnt).sScl.ToString = aryParam(1) Then Continue For
                    iItemPos = iCnt
            End Select
            If Not iItemPos = -1 Then Exit For
        Next

        Return iItemPos
    End Function

    ''' <summary>
    ''' The array is grown by one element and the new values are written to the last index. Example:
    ''' a one-element array (UBound 0) becomes two elements, with data at index 1 and index 0 left
    ''' as it was.
    ''' </summary>
    Public Sub struc_KsDrwSectPos_AddItem(ByVal iSz As Integer, _
                                          ByVal iSeq As Integer, _
                                          ByVal iSect As Integer, _
                                          ByVal iYStart As Integer, _
                                          ByVal iYEnd As Integer, _
                                          ByVal iXLeft As Integer, _
                                          ByVal iXRight As Integer, _
                                          ByRef strucKsDrwSectPos() As struc_KsDrwSectPos)

        Dim iPos As Integer

        System.Array.Resize(Of struc_KsDrwSectPos)(strucKsDrwSectPos, UBound(strucKsDrwSectPos) + 2)
        iPos = UBound(strucKsDrwSectPos)
        strucKsDrwSectPos(iPos).iSz = iSz
        strucKsDrwSectPos(iPos).iSeq = iSeq
        strucKsDrwSectPos(iPos).iSect = iSect
        strucKsDrwSectPos(iPos).iYStart = iYStart
        strucKsDrwSectPos(iPos).iYEnd = iYEnd
        strucKsDrwSectPos(iPos).iXLeft = iXLeft
        strucKsDrwSectPos(iPos).iXRight = iXRight
    End Sub
    ''' <summary>
    ''' Finds the GcItem with the given Ref inside a Gc. The Gc is chosen by sGcRef when that is not
    ''' empty, and otherwise by iGcID. The result is 0 when either lookup finds nothing, and when
    ''' several rows match, the last row read wins.
    ''' </summary>
    Private Function iGcItemID(ByVal sGcRef As String, _
                               ByVal iGcID As Integer, _
                               ByVal sGcItemRef As String, _
                               ByVal cn As OleDbConnection) As Integer

        Dim dr As OleDbDataReader
        Dim iItemID As Integer
        Dim bReader As Boolean
        Dim cmd As OleDbCommand
        Dim sGcID, sSql As String

        bReader = False
        iItemID = 0
        sGcID = ""

        Try
            'IF GC ref passed, lookup the GCID from that, if not use the gcid passed in
            If Not sGcRef = "" Then

                sSql = "SELECT Gc.GcID from Gc" _
                              & " WHERE Gc.Ref = ?"
                cmd = New OleDbCommand(sSql, cn)
                cmd.Parameters.AddWithValue("?", sGcRef)
                dr = cmd.ExecuteReader()
                ' bReader tracks whether a reader is open, so the Finally block closes it even if
                ' an exception is thrown.
                bReader = True
                Do While dr.Read
                    sGcID = dr.Item(0).ToString.Trim
                Loop
                dr.Close()
                bReader = False
            Else
                sGcID = iGcID.ToString.Trim
            End If

            ' A Gc id of 0 or an empty id skips the item query, so the method returns 0.
            If Not sGcID = "" And Not sGcID = "0" Then
                sSql = "SELECT GcItem.GcItemId" _
                    & " FROM GcItem " _
                    & " WHERE GcItem.Ref = ?" _
                    & " AND GcItem.GcId = " & sGcID
                cmd = New OleDbCommand(sSql, cn)
                cmd.Parameters.AddWithValue("?", sGcItemRef)
                dr = cmd.ExecuteReader()
                bReader = True

                Do While dr.Read
                    iItemID = CInt(dr.Item(0).ToString.Trim)
                Loop
            End If
        Finally
            If bReader = True Then
                dr.Close()
            End If
        End Try

        Return iItemID
    End Function
    ''' <summary>
    ''' Returns the first index whose sRef, or whose iMk6Act as text, equals the second token. It
    ''' returns -1 when nothing matches or when the key is not one of those two names.
    ''' </summary>
    Public Function struc_MachTiffDtl_iItemPos(ByVal sParam As String, _
                                       ByRef strucMachTiffDtl() As struc_MachTiffDtl _
                                       ) As Integer


        Dim iCnt As Integer
        Dim aryParam() As String
        Dim iItemPos As Integer

        iItemPos = -1

        aryParam = Split(sParam, ";")

        For iCnt = 0 To UBound(strucMachTiffDtl)
            Select Case aryParam(0)
                Case "sRef"
                    If Not strucMachTiffDtl(iCnt).sRef.ToString = aryParam(1) Then Continue For
                    iItemPos = iCnt
                    Exit For
                Case "iMk6Act"
                    If Not strucMachTiffDtl(iCnt).iMk6Act.ToString = aryParam(1) Then Continue For
                    iItemPos = iCnt
                    Exit For

            End Select

        Next

        Return iItemPos
    End Function

End Module
