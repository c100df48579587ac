' Loads database rows from the OLE DB connection into caller-supplied arrays of structures and
' searches those arrays by field value. struc_GcGrpItem_Load is the main path. It fills area links
' through struc_GcArea_Load and the group's Gc rows through struc_Gc_LoadGroup, then merges the
' two into one entry per Gc that holds ";"-joined item ids and refs. The load routines resize the
' ByRef arrays to the row count. Each *_iItemPos function scans its array and returns the index of
' the last match, or -1. The two PanRef join functions flatten a loaded PanRef array into
' delimited text.
Imports System.Data.OleDb

Partial Module basStrucCode
    '****************************************************
    Public Sub struc_GcGrpItem_Load(ByVal sParam As String, ByVal iNos As Integer, ByVal iNumPan As Integer, ByRef strucGcGrpItem() As struc_GcGrpItem, ByRef cn As OleDbConnection)
        'For the passed group (GrpRef), load the sub-components...
        '2nd 4 digits being 'description and all groups begin with either NU (= Numerical) CA (=Capacity) DI (=Dimension)
        Dim iCnt, iCnt2, iCnt4, iCnt5, iCnt6, iItemPos As Integer
        Dim sParamParts() As String
        Dim strucAreaGc(0) As struc_AreaGc
        Dim strucGc(0) As struc_Gc
        Dim sTemp, sTemp2 As String
        Dim iPos As Integer
        Dim bItemPos As Boolean
        'Parameters of GrpRef, Nos, Type, A
        sParamParts = Split(sParam, ";")
        Dim iGcInd As Integer
        sTemp = ""
        iPos = 0
        'Default to add (N = not add)
        bItemPos = True
        ' The third ";" field of sParam set to "N" keeps the caller's existing strucGcGrpItem so
        ' new Gc entries merge into it. In that case the array must already be dimensioned,
        ' because the search below calls UBound on it.
        If UBound(sParamParts) >= 2 Then
            If sParamParts(2) = "N" Then bItemPos = False
        End If
        ' Load Gc's into strucAreaGc that are linked to this Area...
        strucAreaGc(0).sArea = ""
        ' sParam needs at least two ";" fields; with fewer, sParamParts(1) raises
        ' IndexOutOfRangeException before any load happens.
        struc_GcArea_Load(sParamParts(0) & ";" & sParamParts(1) & ";", strucAreaGc, cn)
        ' Load into array all the Gc's for Group
        struc_Gc_LoadGroup("1;" & sParamParts(0), strucGc, cn)

        'Now add to relevant components of the group...
        Dim sGcGrpType As String = ""
        If bItemPos Then
            ' Resets to one blank element. The blank sGcId in slot 0 is what lets the add step
            ' reuse slot 0 instead of appending, so the first Gc found fills index 0.
            ReDim strucGcGrpItem(0)
            strucGcGrpItem(0).sGcId = ""
            strucGcGrpItem(0).sGcRef = ""
            strucGcGrpItem(0).sGcItemId = ""
            strucGcGrpItem(0).sGcItemRef = ""
        End If
        Dim iMaxNos As Integer = 0
        ' Three passes run in order: "G" entries take one value per line (iMaxNos 0), "S" entries
        ' take iNos values, and "P" entries take iNumPan values. For example, iNos = 3 gives
        ' iMaxNos 2, so each step of the value loop reads three values from a six-field block.
        ' When iNos or iNumPan is 0, the type becomes "" and that pass matches area entries whose
        ' sType is blank.
        For iCnt3 As Integer = 0 To 2
            Select Case iCnt3
                Case 0 : sGcGrpType = "G"  ' Loading group Gc's
                    iMaxNos = 0
                Case 1 : sGcGrpType = "S"  ' loading Specific Gc's
                    iMaxNos = iNos - 1
                    If iMaxNos = -1 Then
                        sGcGrpType = ""
                        iMaxNos = 0
                    End If
                Case 2 : sGcGrpType = "P"  ' Loading Specific Pan Gc's
                    iMaxNos = iNumPan - 1
                    If iMaxNos = -1 Then
                        sGcGrpType = ""
                        iMaxNos = 0
                    End If
            End Select
            ' Only area entries whose sType equals the current pass letter are used; each entry's
            ' sGcInfo may hold several "#"-separated lines.
            For iCnt = 0 To UBound(strucAreaGc)
                If sGcGrpType = strucAreaGc(iCnt).sType Then
                    Dim sLineParts() As String
                    sLineParts = Split(strucAreaGc(iCnt).sGcInfo, "#")
                    ' Potential multiple lines in this structure...
                    For iCnt2 = 0 To UBound((sLineParts))
                        ' Mid(..., 2) drops the first character of each line before splitting on
                        ' ";", so sGcInfo(0) is the text from the second character up to the first
                        ' ";".
                        Dim sGcInfo() As String
                        'sGcInfo() holds the details of the Area-Gc relationship
                        '   (1) GcId  (2) Optional flag [O or M], then loop (Seq#, <MultiValue>)
                        sGcInfo = Split(Mid(sLineParts(iCnt2), 2), ";")

                        'If Gc is not an Area field then add to group structure
                        iItemPos = struc_Gc_iItemPos("GcID;" & sGcInfo(0).ToString & ";" & sGcInfo(0).ToString, strucGc)
                        ' Area entries whose Gc is not among the group's loaded Gc rows get -1
                        ' here and are skipped entirely.
                        If iItemPos <> -1 Then
                            Dim iGrpItem As Integer = -1
                            ' Searches the whole array without exiting, so the last entry with
                            ' this GcId is reused. A Gc reached again in a later line or pass is
                            ' therefore rebuilt, not duplicated.
                            For iCnt4 = 0 To UBound(strucGcGrpItem)
                                If strucGcGrpItem(iCnt4).sGcId = strucGc(iItemPos).GcID.ToString Then
                                    iGrpItem = iCnt4
                                End If
                            Next

                            ' A new Gc is appended unless slot 0 is still the blank placeholder.
                            If iGrpItem = -1 Then
                                'Add to array...
                                If strucGcGrpItem(0).sGcId <> "" Then
                                    ReDim Preserve strucGcGrpItem(UBound(strucGcGrpItem) + 1)
                                    iGrpItem = UBound(strucGcGrpItem)
                                Else
                                    iGrpItem = 0
                                End If
                            End If

                            strucGcGrpItem(iGrpItem).sGcId = strucGc(iItemPos).GcID.ToString
                            strucGcGrpItem(iGrpItem).sGcRef = strucGc(iItemPos).Ref.ToString
                            ' Clearing both lists here means an entry reached again keeps only the
                            ' values built on this visit, and sType ends as the letter of the last
                            ' pass that touched it.
                            strucGcGrpItem(iGrpItem).sGcItemId = ""
                            strucGcGrpItem(iGrpItem).sGcItemRef = ""
                            strucGcGrpItem(iGrpItem).sType = sGcGrpType
                            ' With no MK6Info, the values are stored as raw text in sGcItemRef and
                            ' sGcItemId only collects separators. Trace with iMaxNos 1 and
                            ' UBound(sGcInfo) 3: one step reads sGcInfo(1) and sGcInfo(3), giving
                            ' sGcItemRef "v1;v3" and sGcItemId ";".
                            If strucGc(iItemPos).MK6Info = "" Then 'Gives next Gc ref
                                ' The step is (iMaxNos + 1) * 2 and the value read is
                                ' sGcInfo(iCnt5 + 1 + iCnt6 * 2), so only odd-offset fields are
                                ' used. Every step that starts at or below UBound must have all of
                                ' its iMaxNos + 1 odd fields present, or indexing fails.
                                For iCnt5 = 0 To UBound(sGcInfo) Step (iMaxNos + 1) * 2
                                    For iCnt6 = 0 To iMaxNos
                                        ' The iCnt6 > 0 term adds a separator even when earlier
                                        ' values in the same block are empty, which keeps each
                                        ' block's positions aligned.
                                        If strucGcGrpItem(iGrpItem).sGcItemId <> "" Or strucGcGrpItem(iGrpItem).sGcItemRef <> "" Or iCnt6 > 0 Then
                                            strucGcGrpItem(iGrpItem).sGcItemId = strucGcGrpItem(iGrpItem).sGcItemId & ";"
                                            strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & ";"
                                        End If
                                        strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & sGcInfo(iCnt5 + 1 + (iCnt6 * 2))
                                    Next
                                Next
                            Else
                                'Next Gc description
                                For iCnt5 = 0 To UBound(sGcInfo) Step (iMaxNos + 1) * 2
                                    For iCnt6 = 0 To iMaxNos
                                        sTemp = ""
                                        sTemp2 = ""
                                        ' struc_Gc_LoadGroup sets SYS_GEN_YES_NO for Gc rows with
                                        ' TypeInf "0". Such values are appended raw, as in the
                                        ' no-MK6Info case, but a separator is added only once
                                        ' something has been built.
                                        If strucGc(iItemPos).MK6Info = "SYS_GEN_YES_NO" Then
                                            If strucGcGrpItem(iGrpItem).sGcItemId <> "" Or strucGcGrpItem(iGrpItem).sGcItemRef <> "" Then
                                                strucGcGrpItem(iGrpItem).sGcItemId = strucGcGrpItem(iGrpItem).sGcItemId & ";"
                                                strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & ";"
                                            End If
                                            strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & sGcInfo(iCnt5 + 1 + (iCnt6 * 2))
                                        Else
                                            ' Other Gc types hold item ids here. CInt raises an
                                            ' exception on empty or non-numeric text, and ids of 0
                                            ' or below are skipped with no separator, so they
                                            ' leave no position in either list.
                                            iGcInd = CInt(sGcInfo(iCnt5 + 1 + (iCnt6 * 2)))
                                            If iGcInd > 0 Then
                                                ' sTemp and sTemp2 are reset before each lookup; the
                                                ' trimmed sTemp becomes this item's ref, while the
                                                ' id itself goes into sGcItemId, so the two lists
                                                ' stay parallel in this branch.
                                                basFrmTran.GcItemRefDescr(iGcInd, sTemp, sTemp2, cn)

                                                If strucGcGrpItem(iGrpItem).sGcItemId <> "" Or strucGcGrpItem(iGrpItem).sGcItemRef <> "" Then
                                                    strucGcGrpItem(iGrpItem).sGcItemId = strucGcGrpItem(iGrpItem).sGcItemId & ";"
                                                    strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & ";"
                                                End If
                                                strucGcGrpItem(iGrpItem).sGcItemId = strucGcGrpItem(iGrpItem).sGcItemId & iGcInd.ToString
                                                strucGcGrpItem(iGrpItem).sGcItemRef = strucGcGrpItem(iGrpItem).sGcItemRef & (sTemp.ToString).Trim
                                            End If
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    Next
                End If
            Next
        Next

    End Sub
    '******************************************************
    '****************************************************

    Public Function struc_GcGrpItem_iItemPos(ByVal sParam As String, ByRef strucGcGrpItem() As struc_GcGrpItem)
        ' Search the struc_GcGrpItem array and return the given search record position based on the given Param
        Dim iCnt, iItemPos As Integer
        Dim sParamParts() As String
        ' Declared without a return type, so the result is an Object boxing the index. Because the
        ' scan never exits early, duplicates resolve to the last match. An unknown field name, or
        ' no match, leaves -1.
        struc_GcGrpItem_iItemPos = -1
        sParamParts = Split(sParam, ";")
        iItemPos = -1
        For iCnt = 0 To UBound(strucGcGrpItem)
            ' sParam is "<fieldname>;<value>". A known field name with no ";" raises
            ' IndexOutOfRangeException when sParamParts(1) is read.
            Select Case sParamParts(0)
                Case "sGcId" : If strucGcGrpItem(iCnt).sGcId = sParamParts(1) Then iItemPos = iCnt
                Case "sGcRef" : If strucGcGrpItem(iCnt).sGcRef = sParamParts(1) Then iItemPos = iCnt
                Case "sGcItemRef" : If strucGcGrpItem(iCnt).sGcItemRef = sParamParts(1) Then iItemPos = iCnt
            End Select
        Next
        If iItemPos >= 0 Then struc_GcGrpItem_iItemPos = iItemPos

    End Function
    '******************************************************

    '****************************************************
    Public Function struc_PanRef_Load(ByVal sParam As String, ByRef strucPanRef() As struc_PanRef, ByRef cn As OleDbConnection)
        ' Load the structure with the records based on the SQL condition in the passed Param
        '*************************************
        Dim iCnt, iCnt2 As Integer
        Dim sSql As String
        Dim sParamParts() As String
        Dim cnCommand As OleDbCommand
        Dim daDataAdapter As OleDbDataAdapter
        Dim dsDataSet As DataSet
        ' sParam lists candidate "ScKsId;GrmCmp" pairs separated by "|". They are queried in
        ' order; the first pair that returns rows fills the array, and its GrmCmp is returned. An
        ' empty string is returned when no pair has rows.
        struc_PanRef_Load = ""
        'Return GrmCmp loaded for valid ScKsId
        sParamParts = Split(sParam, "|")
        For iCnt = 0 To UBound(sParamParts)
            Dim sSqlParts() As String
            sSqlParts = Split(sParamParts(iCnt), ";")
            ' Load the records
            sSql = "SELECT * FROM PanRef WHERE PanRef.ScKsId = ? AND PanRef.GrmCmp = ? ORDER BY PanRef.PanNum"
            cnCommand = New OleDbCommand(sSql, cn)
            ' The parameters are positional "?" markers, so they are added in placeholder order:
            ' ScKsId as an Integer, then GrmCmp as text.
            cnCommand.Parameters.AddWithValue("ScKsId", CInt(sSqlParts(0)))
            cnCommand.Parameters.AddWithValue("GrmCmp", sSqlParts(1))
            daDataAdapter = New OleDbDataAdapter
            daDataAdapter.SelectCommand = cnCommand
            daDataAdapter.TableMappings.Add("Table", "PanRef")
            dsDataSet = New DataSet
            daDataAdapter.Fill(dsDataSet)
            daDataAdapter.Dispose()
            If dsDataSet.Tables(0).Rows.Count = 0 Then
                ' With no rows, the array shrinks to one element and only iScKsId is zeroed. Its
                ' other fields keep whatever that element held, so iScKsId = 0 is the marker for
                ' "nothing loaded". For "12;AB|12;CD", if AB has no rows, this happens and CD is
                ' tried next.
                ReDim Preserve strucPanRef(0)
                strucPanRef(0).iScKsId = 0
            Else
                ' The array is sized to exactly the row count, and every field of each element is
                ' overwritten from its row in PanNum order.
                ReDim Preserve strucPanRef(dsDataSet.Tables(0).Rows.Count - 1)
                For iCnt2 = 0 To dsDataSet.Tables(0).Rows.Count - 1
                    strucPanRef(iCnt2).iScKsId = dsDataSet.Tables(0).Rows(iCnt2)("ScKsId")
                    strucPanRef(iCnt2).sGrmCmp = dsDataSet.Tables(0).Rows(iCnt2)("GrmCmp").ToString.Trim
                    strucPanRef(iCnt2).iPanId = dsDataSet.Tables(0).Rows(iCnt2)("PanId")
                    ' PanId and RouteId are turned into refs and descriptions through basFrmTran
                    ' lookups, which makes three extra lookups per row on the same connection.
                    strucPanRef(iCnt2).sPanRef = basFrmTran.sGcItemRef(CInt(dsDataSet.Tables(0).Rows(iCnt2)("PanId")), cn)
                    strucPanRef(iCnt2).sPanDescr = basFrmTran.sGcItemDescr(CInt(dsDataSet.Tables(0).Rows(iCnt2)("PanId")), cn)
                    strucPanRef(iCnt2).iFbId = dsDataSet.Tables(0).Rows(iCnt2)("FbId")
                    ' These columns are assigned without ToString or Trim, so they are stored
                    ' exactly as the row holds them.
                    strucPanRef(iCnt2).sFbDescr = dsDataSet.Tables(0).Rows(iCnt2)("FbDescr")
                    strucPanRef(iCnt2).sFbStLenDescr = dsDataSet.Tables(0).Rows(iCnt2)("FbStLenDescr")
                    strucPanRef(iCnt2).sNumPan = dsDataSet.Tables(0).Rows(iCnt2)("NumPan").ToString.Trim
                    strucPanRef(iCnt2).sSplit = dsDataSet.Tables(0).Rows(iCnt2)("Split").ToString.Trim
                    strucPanRef(iCnt2).iEquPanId = dsDataSet.Tables(0).Rows(iCnt2)("EquPanId")
                    strucPanRef(iCnt2).iRtStruId = dsDataSet.Tables(0).Rows(iCnt2)("RtStruId")
                    strucPanRef(iCnt2).sPanStart = dsDataSet.Tables(0).Rows(iCnt2)("PanStart")
                    strucPanRef(iCnt2).iGaId = dsDataSet.Tables(0).Rows(iCnt2)("GaId")
                    strucPanRef(iCnt2).iRouteId = dsDataSet.Tables(0).Rows(iCnt2)("RouteId")
                    strucPanRef(iCnt2).sRouteRef = basFrmTran.sGcItemRef(CInt(dsDataSet.Tables(0).Rows(iCnt2)("RouteId")), cn)

                Next
                'Return GrmCmp
                struc_PanRef_Load = sSqlParts(1)
                ' Stops at the first candidate with rows, so later pairs in sParam are never
                ' queried.
                Exit For
            End If
        Next
        dsDataSet.Dispose()

    End Function
    '******************************************************

    Public Function struc_GraPan_iItemPos(ByVal sParam As String, ByRef strucGraPan() As struc_GraPan)
        ' Search the struc_GraPan array and return the given search record position based on the given Param
        Dim iCnt, iItemPos As Integer
        Dim sParamParts() As String
        struc_GraPan_iItemPos = -1
        sParamParts = Split(sParam, ";")
        iItemPos = -1
        For iCnt = 0 To UBound(strucGraPan)
            Select Case sParamParts(0)
                ' Only the "sPanRef" field name is searched; any other name returns -1. The last
                ' matching element wins.
                Case "sPanRef" : If strucGraPan(iCnt).sPanRef.ToString = sParamParts(1) Then iItemPos = iCnt
            End Select
        Next
        If iItemPos >= 0 Then struc_GraPan_iItemPos = iItemPos

    End Function
    '******************************************************
    Public Function struc_PanRef_Ref_and_Descr(ByRef strucPanRef() As struc_PanRef) As String
        'Concatenate the Pan.Ref into a semicolon delimited string
        '************************************
        Dim iCnt As Integer
        Dim sTemp, sTemp2 As String
        'Concatenate Pan details into a semicolon delimited string
        'Loop through the array
        struc_PanRef_Ref_and_Descr = ""
        sTemp2 = ""
        sTemp = ""
        ' Builds two parallel ";" lists and returns them as "refs#descrs". For refs P1, P2 and
        ' descriptions Front, Back, the result is "P1;P2#Front;Back". Separators depend only on
        ' whether the ref list is non-empty, so blank leading refs add nothing to either list.
        For iCnt = 0 To UBound(strucPanRef)
            If sTemp2 <> "" Then
                sTemp2 = sTemp2 & ";"
                sTemp = sTemp & ";"
            End If

            sTemp2 = sTemp2 & strucPanRef(iCnt).sPanRef
            sTemp = sTemp & strucPanRef(iCnt).sPanDescr

        Next
        'Return both lists in same string with hash separator
        struc_PanRef_Ref_and_Descr = sTemp2 & "#" & sTemp

    End Function
    '******************************************************

    Public Function struc_PanRef_iItemPos(ByVal sParam As String, ByRef strucPanRef() As struc_PanRef)
        ' Search the struc_PanRef array and return the given search record position based on the given Param
        Dim iCnt, iItemPos As Integer
        Dim sParamParts() As String
        struc_PanRef_iItemPos = -1
        sParamParts = Split(sParam, ";")
        iItemPos = -1
        For iCnt = 0 To UBound(strucPanRef)
            Select Case sParamParts(0)
                ' iPanId is compared as text, so "iPanId;7" matches 7, while "iPanId;07" does not.
                Case "iPanId" : If strucPanRef(iCnt).iPanId.ToString = sParamParts(1) Then iItemPos = iCnt
                Case "sPanRef" : If strucPanRef(iCnt).sPanRef = sParamParts(1) Then iItemPos = iCnt
            End Select
        Next
        If iItemPos >= 0 Then struc_PanRef_iItemPos = iItemPos

    End Function
    '******************************************************

    Public Function struc_PanRef_Get_Pan_FB(ByRef strucPanRef() As struc_PanRef) As String
        'Concatenate the list of Pans and associated Fb's into a semicolon
        'delimited string
        '************************************
        Dim iCnt As Integer
        Dim sTemp As String
        'Concatenate Pan and Fb details into a semicolon delimited string
        'Loop through the array
        struc_PanRef_Get_Pan_FB = ""
        sTemp = ""
        For iCnt = 0 To UBound(strucPanRef)
            ' Elements with a blank sPanRef are skipped. Each kept element adds three fields: ref,
            ' description and FbId, with FbId left empty when it is 0. For P1/Front/5 and
            ' P2/Back/0, the result is "P1;Front;5;P2;Back;".
            If strucPanRef(iCnt).sPanRef <> "" Then
                If sTemp <> "" Then sTemp = sTemp & ";"
                sTemp = sTemp & strucPanRef(iCnt).sPanRef & ";"
                sTemp = sTemp & strucPanRef(iCnt).sPanDescr & ";"
                If strucPanRef(iCnt).iFbId = 0 Then
                    sTemp = sTemp
                Else
                    sTemp = sTemp & strucPanRef(iCnt).iFbId.ToString
                End If
            End If
        Next
        'Return combined list
        struc_PanRef_Get_Pan_FB = sTemp

    End Function
    '******************************************************

    Public Sub struc_GrmType_Load(ByVal sParam As String, ByRef strucGarmType() As struc_GrmType, ByRef cn As OleDbConnection)
        ' Load the structure with the records based on the SQL condition in the passed Param
        '*************************************
        Dim i As Integer
        Dim sSql As String
        Dim sParamParts() As String
        Dim cnCommand As OleDbCommand
        Dim daDataAdapter As New OleDbDataAdapter
        Dim dsDataSet As DataSet
        sParamParts = Split(sParam, ";")

        ' Load the records
        If sParamParts(0) = "" Then
            ' An empty first field loads every GrmType ordered by Ref. Otherwise one GrmTypeID is
            ' loaded, and CInt raises an exception if that field is not numeric.
            sSql = "SELECT * FROM GrmType ORDER BY GrmType.Ref"
        Else
            sSql = "SELECT * FROM GrmType WHERE GrmType.GrmTypeID = ?"
        End If

        cnCommand = New OleDbCommand(sSql, cn)
        ' The parameter is added only for the filtered query, matching its single "?" placeholder.
        If sParamParts(0) <> "" Then cnCommand.Parameters.AddWithValue("GrmTypeID", CInt(sParamParts(0)))
        daDataAdapter.SelectCommand = cnCommand
        daDataAdapter.TableMappings.Add("Table", "GrmType")
        dsDataSet = New DataSet
        daDataAdapter.Fill(dsDataSet)
        daDataAdapter.Dispose()
        'Create space to populate data
        ReDim Preserve strucGarmType(dsDataSet.Tables(0).Rows.Count - 1)
        ' With zero rows, the ReDim above gives an upper bound of -1, an empty array, so this loop
        ' and struc_GrmType_iItemPos scans do nothing and searches return -1.
        For i = 0 To dsDataSet.Tables(0).Rows.Count - 1
            strucGarmType(i).iGrmTypeId = dsDataSet.Tables(0).Rows(i)("GrmTypeID")
            strucGarmType(i).sRef = dsDataSet.Tables(0).Rows(i)("Ref").ToString.Trim
            strucGarmType(i).sDescr = dsDataSet.Tables(0).Rows(i)("Descr").ToString.Trim
            strucGarmType(i).iMkType = dsDataSet.Tables(0).Rows(i)("MKType")
            strucGarmType(i).sAct = dsDataSet.Tables(0).Rows(i)("Act").ToString.Trim
        Next
        dsDataSet.Dispose()

    End Sub
    '******************************************************

    Public Function struc_GrmType_iItemPos(ByVal sParam As String, ByRef strucGrmType() As struc_GrmType)
        ' Search the struc_GrmType array and return the given search record position based on the given Param
        Dim iCnt, iItemPos As Integer
        Dim sParamParts() As String
        struc_GrmType_iItemPos = -1
        sParamParts = Split(sParam, ";")
        iItemPos = -1
        For iCnt = 0 To UBound(strucGrmType)
            Select Case sParamParts(0)
                ' As in the other searches, the id is compared as text and the last match wins.
                Case "iGrmTypeId" : If strucGrmType(iCnt).iGrmTypeId.ToString = sParamParts(1) Then iItemPos = iCnt
                Case "sRef" : If strucGrmType(iCnt).sRef = sParamParts(1) Then iItemPos = iCnt
            End Select
        Next
        If iItemPos >= 0 Then struc_GrmType_iItemPos = iItemPos

    End Function
    '******************************************************
    Public Sub struc_Gc_LoadGroup(ByVal sFunc As String, ByRef strucGc() As struc_Gc, ByRef cn As OleDbConnection)
        'Used to assign values to array elements in strucGc()
        'sFunc specifies whether to load general group Gc's or Gc's from specified list
        '*************************************
        '******************************
        Dim iItemPos, iCnt, iCnt2, iCnt3 As Integer
        Dim sSql As String
        Dim sFuncParts() As String
        Dim sListGcParts() As String
        Dim cnCommand As OleDbCommand
        Dim cnCommand2 As OleDbCommand
        Dim cnDataReader As OleDbDataReader
        Dim daDataAdapter As OleDbDataAdapter
        Dim dsDataSet As DataSet
        Dim bLoad As Boolean
        Dim sTemp As String
        Dim lstParams As New List(Of Object)
        '1: Load general group Gc's...
        '1;<strucGrp(iItemPos).sGrp>
        '2: Load Gc's with specified Ref such as 'NU12'
        '2;<ValidRefs>
        sFuncParts = Split(sFunc, ";")
        ' Mode "0;prefix" loads active Gc rows whose Ref starts with the prefix. Modes "1" and "2"
        ' take either a two-character group code or a "#"-separated GcId list. For any other mode,
        ' no SQL text is built.
        sSql = ""
        daDataAdapter = New OleDbDataAdapter
        ' Split for every mode, but the parts are used only in list mode and in the slot search
        ' further down.
        sListGcParts = Split(sFuncParts(1), "#")
        Select Case sFuncParts(0)
            Case "0"
                sSql = "SELECT * FROM Gc WHERE Gc.Ref LIKE ? AND Gc.Act = '1' ORDER BY Gc.Ref"
                lstParams.Add(sFuncParts(1) & "%")
            Case "1", "2"
                ' Exactly two characters selects the group path, so "1;12" is read as group code
                ' "12" and not as a list holding GcId 12.
                If sFuncParts(1).Length = 2 Then
                    sSql = "SELECT GcGrp.GrmCmp FROM GcGrp WHERE GcGrp.GrmCmp = ? AND GcGrp.Seq = 0 AND GcGrp.DfltOrSite = 'S'"
                    cnCommand2 = New OleDbCommand(sSql, cn)
                    cnCommand2.Parameters.AddWithValue("GrmCmp", sFuncParts(1))
                    ' Checks whether the group has a site-specific row at Seq 0. If it does, the
                    ' site set "S" is loaded; otherwise the default set "D" is loaded.
                    cnDataReader = cnCommand2.ExecuteReader
                    If cnDataReader.HasRows Then
                        sTemp = "S"
                    Else
                        sTemp = "D"
                    End If
                    ' sTemp can only be "S" or "D" here, so it is placed directly in the SQL. Gc's
                    ' GcId and GrmCmp are aliased first so the result carries Gc's values under
                    ' those names, alongside the joined GcGrp columns.
                    sSql = "SELECT Gc.GcId as GcId, Gc.GrmCmp as GrmCmp, * FROM Gc " & _
                           " INNER JOIN GcGrp ON (Gc.GcID = GcGrp.GcID) " & _
                           " WHERE Gc.GcID = GcGrp.GcID AND GcGrp.GrmCmp = ? AND GcGrp.DfltOrSite = '" & sTemp & "' ORDER BY GcGrp.Seq"
                    lstParams.Add(sFuncParts(1))
                    ' The reader is closed before the main query runs on the same connection,
                    ' which an OLE DB connection needs before it executes another command.
                    cnDataReader.Close()
                Else
                    sSql = "SELECT Gc.GcId as GcId, Gc.GrmCmp as GrmCmp, * FROM Gc WHERE "
                    bLoad = True
                    For iCnt = 0 To UBound(sListGcParts)
                        If sListGcParts(iCnt) <> "" Then
                            If bLoad = False Then sSql = sSql & "OR "
                            sSql = sSql & "Gc.GcId = ? "
                            ' Each non-blank list entry adds one "Gc.GcId = ?" joined by OR. CInt
                            ' raises an exception on non-numeric entries, and blank entries add
                            ' nothing to the SQL.
                            lstParams.Add(CInt(sListGcParts(iCnt)))
                            bLoad = False
                        End If
                    Next
                End If
        End Select

        cnCommand = New OleDbCommand(sSql, cn)
        ' OLE DB binds "?" markers by position, not by name, so lstParams must stay in placeholder
        ' order; the "p" names are only labels.
        For iCnt = 0 To lstParams.Count - 1
            cnCommand.Parameters.AddWithValue("p" & iCnt.ToString, lstParams(iCnt))
        Next
        daDataAdapter.SelectCommand = cnCommand
        daDataAdapter.TableMappings.Add("Table", "Gc")
        dsDataSet = New DataSet
        daDataAdapter.Fill(dsDataSet)
        daDataAdapter.Dispose()
        'Create space to populate data
        ReDim Preserve strucGc(dsDataSet.Tables(0).Rows.Count - 1)

        ' Three passes order the rows: first rows with MultPan 0 and MultSz 0, then rows with
        ' MultSz 1, then rows with MultPan 1 and MultSz 0. Each 0/1 combination falls in exactly
        ' one pass, so rows A(0,0), B(1,0), C(0,1) load as A, C, B in sequential modes.
        Dim iCntRecs As Integer = -1
        For iCnt3 = 0 To 2
            For iCnt2 = 0 To dsDataSet.Tables(0).Rows.Count - 1
                With dsDataSet.Tables(0).Rows(iCnt2)
                    bLoad = False
                    Select Case iCnt3
                        Case 0 ' load single line Gc's
                            If (.Item("MultPan") = "0" And .Item("MultSz") = "0") Then bLoad = True
                        Case 1 ' load Gc's that are either single, multi pan or / or size
                            If ((.Item("MultPan") = "0" And .Item("MultSz") = "1") Or (.Item("MultPan") = "1" And .Item("MultSz") = "1")) Then bLoad = True
                        Case 2 ' Load Gc's that are only multi Pan specific
                            If (.Item("MultPan") = "1" And .Item("MultSz") = "0") Then bLoad = True
                    End Select

                    If bLoad Then
                        ' Mode 0 and the group path fill slots in pass order; only list mode
                        ' places rows by their position in the caller's list.
                        If sFuncParts(1).Length = 2 Or sFuncParts(0) = "0" Then
                            iCntRecs = iCntRecs + 1
                        Else
                            iCntRecs = 0
                            ' In list mode the slot is the id's position in the caller's list
                            ' rather than the row order. For "12#7#30", the row with GcID 7 goes
                            ' to strucGc(1). The array is sized by row count and grown when blank,
                            ' repeated or unknown ids in the list give a position past its end. An id
                            ' not found in the list falls back to slot 0.
                            For iItemPos = 0 To UBound(sListGcParts)
                                If sListGcParts(iItemPos) = .Item("GcID").ToString Then
                                    iCntRecs = iItemPos
                                End If
                            Next
                            If iCntRecs > UBound(strucGc) Then ReDim Preserve strucGc(iCntRecs)
                        End If

                        strucGc(iCntRecs).GcID = .Item("GcID")
                        strucGc(iCntRecs).GrmCmp = .Item("GrmCmp").ToString.Trim
                        strucGc(iCntRecs).Ref = .Item("Ref").ToString.Trim
                        strucGc(iCntRecs).Act = .Item("Act")
                        strucGc(iCntRecs).Descr = .Item("Descr").ToString.Trim
                        strucGc(iCntRecs).TypeInf = .Item("TypeInf")
                        strucGc(iCntRecs).Dflt = .Item("Dflt").ToString.Trim
                        strucGc(iCntRecs).MinVal = .Item("MinVal")
                        strucGc(iCntRecs).MinValSet = .Item("MinValSet")
                        strucGc(iCntRecs).MaxVal = .Item("MaxVal")
                        strucGc(iCntRecs).MaxValSet = .Item("MaxValSet")
                        strucGc(iCntRecs).Fmt = .Item("Fmt")
                        strucGc(iCntRecs).UpCase = .Item("UpCase")
                        strucGc(iCntRecs).MaxLen = .Item("MaxLen")
                        ' Mode 2 forces MultSel to "1" and mode 1 reads it from the row. Only mode
                        ' 1 keeps the row's Req value; modes 0 and 2 set Req to "0".
                        If sFuncParts(0) = "2" Then
                            'Ensure sub-components are single select for general group
                            strucGc(iCntRecs).MultSel = "1"
                        Else
                            strucGc(iCntRecs).MultSel = .Item("MultSel")
                        End If
                        strucGc(iCntRecs).MultPan = .Item("MultPan")
                        strucGc(iCntRecs).MultSz = .Item("MultSz")
                        If sFuncParts(0) = "1" Then
                            strucGc(iCntRecs).Req = .Item("Req")
                        Else
                            strucGc(iCntRecs).Req = "0"
                        End If
                        strucGc(iCntRecs).Lng = .Item("Lng")
                        strucGc(iCntRecs).SaveRef = .Item("SaveRef")
                        strucGc(iCntRecs).NewRef = .Item("NewRef")
                        strucGc(iCntRecs).MK6Info = .Item("MK6Info").ToString.Trim
                        ' TypeInf "0" replaces any stored MK6Info with SYS_GEN_YES_NO, which
                        ' struc_GcGrpItem_Load checks to treat that Gc's values as raw text
                        ' instead of item ids.
                        If .Item("TypeInf") = "0" Then strucGc(iCntRecs).MK6Info = "SYS_GEN_YES_NO"
                        strucGc(iCntRecs).PanDescr = ""
                    End If

                End With
            Next
        Next
        dsDataSet.Dispose()

    End Sub
    '******************************************************

End Module
