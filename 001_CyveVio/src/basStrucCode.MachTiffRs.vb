' Fills arrays of structures for machine TIFF settings, used panel and size combinations, machine
' speed bands, and Rs records with their structure, size and comment rows. The data comes either
' from an OLE DB connection or from ';', '|' or '-' separated text, which is split and converted
' field by field, so malformed text shows up as conversion or index errors. The Rs routines link
' structure rows to size rows through the iPos value, not the array index: struc_RsStru_iItemPos
' turns a position value into an index, and the copy routine depends on it. An empty result is
' marked either by a sentinel element with a width or iPos of -1 or by an empty array, depending
' on the routine.
Partial Module basStrucCode
    Public Sub struc_MachTiff_Load(ByVal sFunc As String, _
                                   ByRef strucMachTiffHdr As struc_MachTiffHdr, _
                                   ByRef strucMachTiffDtl() As struc_MachTiffDtl, _
                                   ByRef cn As System.Data.OleDb.OleDbConnection)
        ' Only the first field of sFunc is used, as the item ID for the header and as the group
        ' item key for the detail colours.
        Dim sFuncSplit() As String = Split(sFunc, ";")
        Dim i, k As Integer
        Dim sMk6InfoSplit() As String
        Dim sGcItemRefSplit() As String
        Dim strucGc(0) As struc_Gc
        Dim strucGcGrpItem(0) As struc_GcGrpItem
        Dim strucGcItem(0) As struc_GcItem

        ' The header is built from element 0 of strucGcItem alone, so this lookup must leave at
        ' least one element in the array.
        struc_GcItem_Load("GCITEMID;" & sFuncSplit(0) & ";", strucGcItem, cn)
        strucMachTiffHdr.sRef = strucGcItem(0).sRef
        strucMachTiffHdr.sDescr = strucGcItem(0).sDescr
        ' sMK6Info must hold at least three ';' separated parts, in the order machine type, TIFF
        ' type, output path, or the indexing below fails.
        sMk6InfoSplit = Split(strucGcItem(0).sMK6Info, ";")
        strucMachTiffHdr.sMachType = sMk6InfoSplit(0)
        strucMachTiffHdr.sTiffType = sMk6InfoSplit(1)
        strucMachTiffHdr.sOutPath = sMk6InfoSplit(2)

        ' One detail row is made per "TF" group entry, in the same order, and every row starts
        ' unused until a matching group item marks it below.
        struc_Gc_LoadGroup("1;TF", strucGc, cn)
        ReDim Preserve strucMachTiffDtl(UBound(strucGc))
        For i = 0 To UBound(strucMachTiffDtl)
            strucMachTiffDtl(i).bUsed = False
            strucMachTiffDtl(i).sRef = strucGc(i).Ref
            strucMachTiffDtl(i).sDescr = strucGc(i).Descr
        Next i

        struc_GcGrpItem_Load("TF;" & sFuncSplit(0), 0, 0, strucGcGrpItem, cn)
        For i = 0 To UBound(strucGcGrpItem)
            k = struc_MachTiffDtl_iItemPos("sRef;" & strucGcGrpItem(i).sGcRef, strucMachTiffDtl)
            ' A row is filled only when the group reference matches a detail row (k not negative)
            ' and the item reference is not empty; other detail rows keep bUsed False.
            If k >= 0 AndAlso strucGcGrpItem(i).sGcItemRef <> "" Then
                sGcItemRefSplit = Split(strucGcGrpItem(i).sGcItemRef, "-")
                strucMachTiffDtl(k).bUsed = True
                ' The Mk6 action number is everything from character index 15 of the group
                ' reference onward, so references must be longer than 15 characters and end in
                ' digits.
                strucMachTiffDtl(k).iMk6Act = CInt(strucGcGrpItem(i).sGcRef.Substring(15))
                ' sGcItemRef must have four '-' separated integers: machine action, red, green,
                ' blue. For example "12-255-0-128" gives iMachAct 12, iRed 255, iGreen 0, iBlue
                ' 128.
                strucMachTiffDtl(k).iMachAct = CInt(sGcItemRefSplit(0))
                strucMachTiffDtl(k).iRed = CInt(sGcItemRefSplit(1))
                strucMachTiffDtl(k).iGreen = CInt(sGcItemRefSplit(2))
                strucMachTiffDtl(k).iBlue = CInt(sGcItemRefSplit(3))
            End If
        Next i
    End Sub
    ''' <summary>
    ''' This is a linear search that returns the index of the first match, or -1. It also returns -1
    ''' when the array is empty or the key is anything but "sPanRef", and sParam must then carry a
    ''' value after the ';'.
    ''' </summary>
    Public Function struc_StrUsedPanSize_iItemPos(ByVal sParam As String, _
                                                 ByRef strucStrUsedPanSize() As struc_StrUsedPanSize) As Integer
        Dim iPos, iReturn As Integer

        iReturn = -1
        Dim sParamSplit() As String = Split(sParam, ";")
        For iPos = 0 To UBound(strucStrUsedPanSize)
            Select Case sParamSplit(0)
                Case "sPanRef"
                    If strucStrUsedPanSize(iPos).sPanRef.ToString = sParamSplit(1) Then
                        iReturn = iPos
                        Exit For
                    End If
            End Select
        Next iPos
        Return iReturn
    End Function
    ''' <summary>
    ''' Builds one entry per KsStr row that has text, for each requested size and panel. Entries are
    ''' ordered by size, then by panel, then by KsStr order. sSzRef must have as many parts as
    ''' sSzId, and sPanDescrAll as many as sPanRefAll, because they are read by the same index.
    ''' </summary>
    Public Sub struc_StrUsedPanSize_Load(ByVal sFunc As String, _
                                         ByVal sPanRefAll As String, _
                                         ByVal sPanDescrAll As String, _
                                         ByVal sSzId As String, _
                                         ByVal sSzRef As String, _
                                         ByRef strucStrUsedPanSize() As struc_StrUsedPanSize, _
                                         ByRef strucKsStr() As struc_KsStr)
        Dim iPos, iPanRef, iKsStr, iIncSz, iCount As Integer
        Dim sFuncSplit() As String = Split(sFunc, ";")
        Dim sFillSplit(), sPanRefAllSplit(), sPanDescrAllSplit() As String
        Dim sSzIdSplit(), sSzRefSplit() As String
        Dim sSubStrSplit(), sFill2(), sFill2All As String

        sPanRefAllSplit = Split(sPanRefAll, ";")
        sPanDescrAllSplit = Split(sPanDescrAll, ";")
        sSzIdSplit = Split(sSzId, ";")
        sSzRefSplit = Split(sSzRef, ";")
        ' Empties the output array first. If nothing matches, the caller gets an empty array
        ' (UBound -1), not a sentinel row.
        ReDim Preserve strucStrUsedPanSize(-1)

        iCount = -1
        For iIncSz = 0 To UBound(sSzIdSplit)
            For iPanRef = 0 To UBound(sPanRefAllSplit)
                For iKsStr = 0 To UBound(strucKsStr)
                    ' Sizes are compared as text, so "05" in sSzId would not match an iSzId of 5.
                    If strucKsStr(iKsStr).sStr <> "" And _
                       strucKsStr(iKsStr).sPanRef = sPanRefAllSplit(iPanRef) And _
                       strucKsStr(iKsStr).iSzId.ToString = sSzIdSplit(iIncSz) Then
                        iCount = iCount + 1
                        'Yes it is required so add it, and get the number of colours
                        ReDim Preserve strucStrUsedPanSize(iCount)
                        strucStrUsedPanSize(iCount).sPanRef = strucKsStr(iKsStr).sPanRef
                        strucStrUsedPanSize(iCount).sPanPos = strucKsStr(iKsStr).sPanPos
                        ' Int truncates the size text before CInt converts it, so the stored iSzId
                        ' is a whole number.
                        strucStrUsedPanSize(iCount).iSzId = CInt(Int(sSzIdSplit(iIncSz)))
                        strucStrUsedPanSize(iCount).sSzRef = sSzRefSplit(iIncSz)
                        strucStrUsedPanSize(iCount).sPanDescr = sPanDescrAllSplit(iPanRef)
                        strucStrUsedPanSize(iCount).iStrNumClr = 0
                        ' The colour count runs only when the first field of sFunc is "1";
                        ' otherwise iStrNumClr stays 0.
                        If sFuncSplit(0) = "1" Then 'we want to get the number of colours
                            ' The ';' prefix lets each colour be tested as ";x;". This stops "1"
                            ' matching inside "12", so every distinct colour is counted once.
                            sFill2All = ";"
                            ' Each '#' separated sub-string must have at least five ';' separated
                            ' fields, because field 4 is taken as its colour.
                            sSubStrSplit = Split(strucKsStr(iKsStr).sStr, "#")
                            For iPos = 0 To UBound(sSubStrSplit)
                                sFill2 = Split(sSubStrSplit(iPos), ";")
                                If sFill2All.Contains(";" & sFill2(4) & ";") = False Then
                                    sFill2All = sFill2All & sFill2(4) & ";"
                                End If
                            Next iPos
                            'Add the top and bottom colour
                            If strucKsStr(iKsStr).iFillClrBot <> 0 AndAlso sFill2All.Contains(";" & strucKsStr(iKsStr).iFillClrBot.ToString & ";") = False Then
                                sFill2All = sFill2All & strucKsStr(iKsStr).iFillClrBot.ToString & ";"
                            End If
                            If strucKsStr(iKsStr).iFillClrTop <> 0 AndAlso sFill2All.Contains(";" & strucKsStr(iKsStr).iFillClrTop.ToString & ";") = False Then
                                sFill2All = sFill2All & strucKsStr(iKsStr).iFillClrTop.ToString & ";"
                            End If
                            ' Worked example: sub-string colours 3, 5, 3 and bottom colour 7 give
                            ' ";3;5;7;". Splitting that yields "", "3", "5", "7", "", so the empty
                            ' parts are skipped and iStrNumClr becomes 3.
                            sFillSplit = Split(sFill2All, ";")
                            For iPos = 0 To UBound(sFillSplit)
                                If sFillSplit(iPos) <> "" Then strucStrUsedPanSize(iCount).iStrNumClr = strucStrUsedPanSize(iCount).iStrNumClr + 1 'Only count if the colour is a word
                            Next iPos
                        End If
                    End If
                Next iKsStr
            Next iPanRef
        Next iIncSz
    End Sub
    ''' <summary>
    ''' sTmMach is a '|' list of "width-speed" bands, for example "100-2.5|-3.0|200-4", which gives
    ''' (100, 2.5), (100, 3.0), (200, 4).
    ''' </summary>
    Public Sub struc_TmMach_Load(ByVal sTmMach As String, _
                                 ByRef strucTmMach() As struc_TmMach)
        Dim iPos As Integer
        Dim sTmMachSplit(), sTmMachRateSplit() As String

        ' Empty input gives a single band with width and speed of -1, so callers always get at
        ' least one element.
        If sTmMach = "" Then
            ReDim Preserve strucTmMach(0)
            strucTmMach(0).iUpToWidth = -1
            strucTmMach(0).rSpeed = -1
        Else
            sTmMachSplit = Split(sTmMach, "|")
            ReDim Preserve strucTmMach(UBound(sTmMachSplit))
            For iPos = 0 To UBound(sTmMachSplit)
                sTmMachRateSplit = Split(sTmMachSplit(iPos), "-")
                ' An entry starting with '-' has no width of its own and reuses the previous
                ' band's width. Splitting "-3.0" gives "" and "3.0", so the speed is still at
                ' index 1.
                If sTmMachSplit(iPos).ToString.StartsWith("-") Then
                    strucTmMach(iPos).iUpToWidth = strucTmMach(iPos - 1).iUpToWidth
                    strucTmMach(iPos).rSpeed = CSng(sTmMachRateSplit(1))
                Else
                    strucTmMach(iPos).iUpToWidth = CInt(sTmMachRateSplit(0))
                    strucTmMach(iPos).rSpeed = CSng(sTmMachRateSplit(1))
                End If
            Next iPos
        End If
    End Sub
    ''' <summary>
    ''' Loads one Rs record by the RsID in the first field of sFunc into strucRs(0). The array is
    ''' resized to a single element.
    ''' </summary>
    Public Sub struc_Rs_Load(ByVal sFunc As String, _
                             ByRef strucRs() As struc_Rs, _
                             ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim sFuncSplit() As String = Split(sFunc, ";")
        Dim sMsg, sTable, sSql As String
        Dim oData As New System.Data.DataSet
        Dim oCommand As System.Data.OleDb.OleDbCommand
        Dim oAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim oRow As System.Data.DataRow

        sMsg = ""
        '-------------------------------------------------------------------------------------------------
        sTable = "Rs"
        sSql = "SELECT * FROM Rs WHERE Rs.RsID = ?"
        '-------------------------------------------------------------------------------------------------
        oAdapter = New System.Data.OleDb.OleDbDataAdapter
        oCommand = New System.Data.OleDb.OleDbCommand(sSql, cn)
        ' OLE DB binds '?' markers by position, so this one value fills the single RsID
        ' placeholder and the ID never enters the SQL text.
        oCommand.Parameters.AddWithValue("RsID", CInt(sFuncSplit(0)))
        oAdapter.SelectCommand = oCommand
        oAdapter.TableMappings.Add("Table", sTable)
        oData = New System.Data.DataSet
        oAdapter.Fill(oData)
        oAdapter.Dispose()
        '-------------------------------------------------------------------------------------------------
        ReDim Preserve strucRs(0)
        ' Only the first returned row is read, and a row must exist for this ID or this line
        ' fails.
        oRow = oData.Tables(0).Rows(0)
        strucRs(0).iRsId = oRow.Item("RsID")
        strucRs(0).dUpdDate = oRow.Item("UpdTime")
        strucRs(0).dCreDate = oRow.Item("CreTime")
        strucRs(0).iUsr = oRow.Item("UsrID")
        strucRs(0).sDvn = oRow.Item("Dvn")
        strucRs(0).iKsId = oRow.Item("KsID")
        strucRs(0).iScId = oRow.Item("ScID")
        strucRs(0).sRef = oRow.Item("Ref").ToString.Trim
        strucRs(0).sRefAlt = oRow.Item("RefAlt").ToString.Trim
        strucRs(0).sDescr = oRow.Item("Descr").ToString.Trim
        strucRs(0).iNos = oRow.Item("Nos")
        strucRs(0).iNumTrim = oRow.Item("NumTrim")
        strucRs(0).sRibToPlain = oRow.Item("RibToPlain").ToString.Trim
        strucRs(0).sOffMachSteam = oRow.Item("OffMachSteam").ToString.Trim
        ' CoverPage is trimmed only at the end, so its leading spaces are kept, unlike the other
        ' text fields.
        strucRs(0).sCoverPage = oRow.Item("CoverPage").ToString.TrimEnd
        oRow = Nothing
    End Sub
    ''' <summary>
    ''' An empty sDescr in element 0 marks that element as an unused placeholder, so it is reused
    ''' instead of appending. The array must already hold at least one element.
    ''' </summary>
    Public Sub struc_RsCom_AddBlankRow(ByRef strucRsCom() As struc_RsCom)
        Dim iPos As Integer


        If strucRsCom(0).sDescr = "" Then
            iPos = 0
        Else
            ReDim Preserve strucRsCom(UBound(strucRsCom) + 1)
            iPos = UBound(strucRsCom)
        End If
        strucRsCom(iPos).iRsId = 0
        strucRsCom(iPos).sComPos = ""
        strucRsCom(iPos).iPos = 0
        strucRsCom(iPos).sSeq = "0"
        strucRsCom(iPos).iSectNum = 0
        strucRsCom(iPos).iSizeNum = 0
        strucRsCom(iPos).sDescr = ""
        strucRsCom(iPos).bFlag = False
    End Sub
    ''' <summary>
    ''' Returns the index of the first row whose iPos value or sPan text equals the value after the
    ''' ';', or -1 when there is no match, the array is empty or the key is unknown.
    ''' </summary>
    Public Function struc_RsStru_iItemPos(ByVal sParam As String, _
                                          ByRef strucRsStru() As struc_RsStru) As Integer
        Dim iPos, iReturn As Integer

        iReturn = -1
        Dim sParamSplit() As String = Split(sParam, ";")
        For iPos = 0 To UBound(strucRsStru)
            Select Case sParamSplit(0)
                Case "iPos"
                    If strucRsStru(iPos).iPos.ToString = sParamSplit(1) Then
                        iReturn = iPos
                        Exit For
                    End If
                Case "sPan"
                    If strucRsStru(iPos).sPan.ToString = sParamSplit(1) Then
                        iReturn = iPos
                        Exit For
                    End If
            End Select
        Next iPos
        Return iReturn
    End Function
    ''' <summary>
    ''' Copies one structure row onto another, and duplicates size rows, using iPos values rather
    ''' than array indexes. strucRs and strucRsCom are passed but not changed here.
    ''' </summary>
    Public Sub struc_RsStru_RsStruSz_RsCom_Copy(ByVal bIncWidths As Boolean, _
                                                ByVal iFromPos As Integer, _
                                                ByVal iToPos As Integer, _
                                                ByRef strucRs() As struc_Rs, _
                                                ByRef strucRsStru() As struc_RsStru, _
                                                ByRef strucRsStruSz() As struc_RsStruSz, _
                                                ByRef strucRsCom() As struc_RsCom)
        Dim iFromPosStru, iToPosStru, iPosSz, iUpToPosSz As Integer

        iFromPosStru = struc_RsStru_iItemPos("iPos" & ";" & iFromPos.ToString, strucRsStru)
        iToPosStru = struc_RsStru_iItemPos("iPos" & ";" & iToPos.ToString, strucRsStru)
        ' If either position value is missing, the routine leaves without changing anything.
        If iFromPosStru = -1 Or iToPosStru = -1 Then Exit Sub

        ' iPos and sPan are not copied, so the target row keeps its own position and panel and
        ' takes on the source's settings.
        strucRsStru(iToPosStru).sDescr = strucRsStru(iFromPosStru).sDescr
        strucRsStru(iToPosStru).iNumReq = strucRsStru(iFromPosStru).iNumReq
        strucRsStru(iToPosStru).iMachNum = strucRsStru(iFromPosStru).iMachNum
        strucRsStru(iToPosStru).sDorT = strucRsStru(iFromPosStru).sDorT
        strucRsStru(iToPosStru).bAllSame = strucRsStru(iFromPosStru).bAllSame
        strucRsStru(iToPosStru).bSameBodyShape = strucRsStru(iFromPosStru).bSameBodyShape
        strucRsStru(iToPosStru).sStrucRef = strucRsStru(iFromPosStru).sStrucRef
        strucRsStru(iToPosStru).bStr = strucRsStru(iFromPosStru).bStr
        strucRsStru(iToPosStru).iClr = strucRsStru(iFromPosStru).iClr
        strucRsStru(iToPosStru).sWidScl = strucRsStru(iFromPosStru).sWidScl
        strucRsStru(iToPosStru).sLenScl = strucRsStru(iFromPosStru).sLenScl
        strucRsStru(iToPosStru).iAttStgId = strucRsStru(iFromPosStru).iAttStgId
        strucRsStru(iToPosStru).iStruPosId = strucRsStru(iFromPosStru).iStruPosId

        ' The upper bound is fixed before the loop so that the rows appended inside it are not
        ' scanned again. Without this, copying a position onto itself would keep appending copies.
        iUpToPosSz = UBound(strucRsStruSz)
        For iPosSz = 0 To iUpToPosSz
            ' Size rows already at iToPos are kept; the copies are added after them at the end of
            ' the array.
            If strucRsStruSz(iPosSz).iPos = iFromPos Then
                ReDim Preserve strucRsStruSz(UBound(strucRsStruSz) + 1)
                strucRsStruSz(UBound(strucRsStruSz)).iPos = iToPos
                strucRsStruSz(UBound(strucRsStruSz)).iSzId = strucRsStruSz(iPosSz).iSzId
                strucRsStruSz(UBound(strucRsStruSz)).iRtStruId = strucRsStruSz(iPosSz).iRtStruId
                ' Without bIncWidths the copied size rows get an empty sVerbSect.
                If bIncWidths = True Then
                    strucRsStruSz(UBound(strucRsStruSz)).sVerbSect = strucRsStruSz(iPosSz).sVerbSect
                Else
                    strucRsStruSz(UBound(strucRsStruSz)).sVerbSect = ""
                End If
                strucRsStruSz(UBound(strucRsStruSz)).sKnitSys = strucRsStruSz(iPosSz).sKnitSys
                strucRsStruSz(UBound(strucRsStruSz)).sStrucStyGlobal = strucRsStruSz(iPosSz).sStrucStyGlobal
                strucRsStruSz(UBound(strucRsStruSz)).sTxtExtra = strucRsStruSz(iPosSz).sTxtExtra
                strucRsStruSz(UBound(strucRsStruSz)).bFlag = strucRsStruSz(iPosSz).bFlag
            End If
        Next iPosSz
    End Sub
    ''' <summary>
    ''' Loads the RsStru, RsStruSz and RsCom rows for the RsID in the first field of sFunc, each
    ''' query ordered by Pos. Panel IDs are turned into references through the two valid item lists.
    ''' </summary>
    Public Sub struc_RsStru_RsStruSz_RsCom_LoadFromTable(ByVal sFunc As String, _
                                                         ByRef strucRs() As struc_Rs, _
                                                         ByRef strucRsStru() As struc_RsStru, _
                                                         ByRef strucRsStruSz() As struc_RsStruSz, _
                                                         ByRef strucRsCom() As struc_RsCom, _
                                                         ByRef strucValidPan() As struc_GcItem, _
                                                         ByRef strucValidRs() As struc_GcItem, _
                                                         ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim sFuncSplit() As String = Split(sFunc, ";")
        Dim iPos, iPos2 As Integer
        Dim sMsg, sTable, sSql As String
        Dim oData As New System.Data.DataSet
        Dim oCommand As System.Data.OleDb.OleDbCommand
        Dim oAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim oRow As System.Data.DataRow

        sMsg = ""
        '--------------------------------------------------------------------------------------------------------------
        sTable = "RsStru"
        sSql = "SELECT * FROM RsStru WHERE RsStru.RsID = ? ORDER BY RsStru.Pos"
        '--------------------------------------------------------------------------------------------------------------
        oAdapter = New System.Data.OleDb.OleDbDataAdapter
        oCommand = New System.Data.OleDb.OleDbCommand(sSql, cn)
        oCommand.Parameters.AddWithValue("RsID", CInt(sFuncSplit(0)))
        oAdapter.SelectCommand = oCommand
        oAdapter.TableMappings.Add("Table", sTable)
        oData = New System.Data.DataSet
        oAdapter.Fill(oData)
        oAdapter.Dispose()
        '--------------------------------------------------------------------------------------------------------------
        ReDim Preserve strucRsStru(oData.Tables(0).Rows.Count - 1)
        For iPos = 0 To oData.Tables(0).Rows.Count - 1
            oRow = oData.Tables(0).Rows(iPos)
            strucRsStru(iPos).iPos = oRow.Item("Pos")
            '----------------------------------------------------------------------------------------------------------
            sMsg = ""
            ' RorT "R" looks up PanID among the valid panels, and any other value looks it up
            ' among the valid Rs items. sMsg is reset for each row so an unfound ID leaves sPan
            ' empty.
            If oRow.Item("RorT") = "R" Then
                iPos2 = struc_GcItem_iItemPos("iGcItemID" & ";" & oRow.Item("PanID").ToString & ";", strucValidPan)
                If iPos2 <> -1 Then sMsg = strucValidPan(iPos2).sRef.ToString.Trim
            Else
                iPos2 = struc_GcItem_iItemPos("iGcItemID" & ";" & oRow.Item("PanID").ToString & ";", strucValidRs)
                If iPos2 <> -1 Then sMsg = strucValidRs(iPos2).sRef.ToString.Trim
            End If
            strucRsStru(iPos).sPan = sMsg
            strucRsStru(iPos).sDescr = oRow.Item("PanDescr").ToString.TrimEnd
            strucRsStru(iPos).iNumReq = oRow.Item("NumReq")
            strucRsStru(iPos).iMachNum = oRow.Item("MachNum")
            strucRsStru(iPos).sDorT = oRow.Item("DorT").ToString.Trim
            ' For these Y/N style columns only "N" gives False; any other value, including blank,
            ' gives True.
            If oRow.Item("SzSameStru") = "N" Then
                strucRsStru(iPos).bAllSame = False
            Else
                strucRsStru(iPos).bAllSame = True
            End If
            If oRow.Item("SameBodyShape") = "N" Then
                strucRsStru(iPos).bSameBodyShape = False
            Else
                strucRsStru(iPos).bSameBodyShape = True
            End If
            If oRow.Item("Str") = "N" Then
                strucRsStru(iPos).bStr = False
            Else
                strucRsStru(iPos).bStr = True
            End If
            strucRsStru(iPos).iClr = oRow.Item("Clr")
            strucRsStru(iPos).sWidScl = oRow.Item("WidScl").ToString.Trim
            strucRsStru(iPos).sLenScl = oRow.Item("LenScl").ToString.Trim
            strucRsStru(iPos).iAttStgId = oRow.Item("AttStgID")
            ' A null StruPosID is stored as 0, so 0 means that no structure position is set.
            If IsDBNull(oRow.Item("StruPosID")) = True Then
                strucRsStru(iPos).iStruPosId = 0
            Else
                strucRsStru(iPos).iStruPosId = oRow.Item("StruPosID")
            End If
            ' sStrucRef is always cleared on load; the copy routine is the only place in this
            ' module that carries it between rows.
            strucRsStru(iPos).sStrucRef = ""
            oRow = Nothing
        Next iPos
        'Now get the stru size information
        '------------------------------------------------------------------------------------------------------------------------------
        sTable = "RsStruSz"
        sSql = "SELECT * FROM RsStruSz WHERE RsStruSz.RsID = ? ORDER BY RsStruSz.Pos"
        '------------------------------------------------------------------------------------------------------------------------------
        oCommand = New System.Data.OleDb.OleDbCommand(sSql, cn)
        oCommand.Parameters.AddWithValue("RsID", CInt(sFuncSplit(0)))
        oAdapter.SelectCommand = oCommand
        oAdapter.TableMappings.Add("Table", sTable)
        oData = New System.Data.DataSet
        oAdapter.Fill(oData)
        oData.Dispose()
        '------------------------------------------------------------------------------------------------------------------------------
        If oData.Tables(0).Rows.Count = 0 Then
            ReDim Preserve strucRsStruSz(0)
            strucRsStruSz(0).iPos = -1
        Else
            ReDim Preserve strucRsStruSz(oData.Tables(0).Rows.Count - 1)
            For iPos = 0 To oData.Tables(0).Rows.Count - 1
                oRow = oData.Tables(0).Rows(iPos)
                strucRsStruSz(iPos).iPos = oRow.Item("Pos")
                strucRsStruSz(iPos).iSzId = oRow.Item("SzId")
                strucRsStruSz(iPos).iRtStruId = oRow.Item("RtStruId")
                strucRsStruSz(iPos).sVerbSect = oRow.Item("VerbSect").ToString.Trim
                strucRsStruSz(iPos).sKnitSys = oRow.Item("KnitSys").ToString.Trim
                ' The global or local style text is fetched with a separate call on the same
                ' connection for each size row.
                strucRsStruSz(iPos).sStrucStyGlobal = basFrmTran.tblRtStruTxt_sIsID_GorL(strucRsStruSz(iPos).iRtStruId, cn)
                strucRsStruSz(iPos).sTxtExtra = oRow.Item("TxtExtra").ToString.TrimEnd
                ' Every row loaded from the table starts with bFlag True, while blank comment rows
                ' made by struc_RsCom_AddBlankRow start False.
                strucRsStruSz(iPos).bFlag = True
                oRow = Nothing
            Next iPos
        End If
        '-----------------------------------------------------------------------------------------------------------------------
        sTable = "RsCom"
        sSql = "SELECT * FROM RsCom WHERE RsCom.RsID = ? ORDER BY RsCom.Pos"
        '-----------------------------------------------------------------------------------------------------------------------
        oCommand = New System.Data.OleDb.OleDbCommand(sSql, cn)
        oCommand.Parameters.AddWithValue("RsID", CInt(sFuncSplit(0)))
        oAdapter.SelectCommand = oCommand
        oAdapter.TableMappings.Add("Table1", sTable)
        oData = New System.Data.DataSet
        oAdapter.Fill(oData)
        oData.Dispose()
        '-----------------------------------------------------------------------------------------------------------------------
        If oData.Tables(0).Rows.Count = 0 Then
            ReDim Preserve strucRsCom(0)
            strucRsCom(0).iPos = -1
        Else
            ReDim Preserve strucRsCom(oData.Tables(0).Rows.Count - 1)
            For iPos = 0 To oData.Tables(0).Rows.Count - 1
                oRow = oData.Tables(0).Rows(iPos)
                strucRsCom(iPos).iRsId = oRow.Item("RsID")
                strucRsCom(iPos).sComPos = oRow.Item("ComPos").ToString.Trim
                strucRsCom(iPos).iPos = oRow.Item("Pos")
                strucRsCom(iPos).sSeq = oRow.Item("Seq").ToString.Trim
                strucRsCom(iPos).iSectNum = oRow.Item("SectNum")
                strucRsCom(iPos).iSizeNum = oRow.Item("SizeNum")
                strucRsCom(iPos).sDescr = oRow.Item("Descr").ToString.TrimEnd
                oRow = Nothing
            Next iPos
        End If

    End Sub
End Module
