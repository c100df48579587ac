' Copies a garment style (Rs) with its child rows, or a stripe (Str) with its sequences, entirely
' inside the database through INSERT ... SELECT statements built as text, then writes a CmpHist
' entry naming the old reference. Each copy inserts the parent row first, looks up its new id with
' get_iRsId or get_iKrId, and only then inserts child rows under that id, so this order of steps
' must be kept. The other routines rewrite size columns of ScKs rows, build reference lists for
' GcGrp and FloK items, and read numeric text and language texts. Each statement runs on the
' caller's connection through ExecuteReader, and the reader is closed before the next command is
' created.
Imports C1.Win.C1Input
Imports C1.Win.C1List

Partial Module basFrmTran

#Region " Copy garment or stripes "

    ''' <summary>
    ''' Returns the RsId of the new style row. Copies RsStru, RsCom, RsStruSz and RsGc under that id
    ''' and logs the copy. It then clones each local ('L') RtStruTxt used by a 'T' structure and
    ''' repoints the copied size rows at the clone. Structures with any other GorL keep their old
    ''' RtStruID in the copy.
    ''' </summary>
    Public Function copy_GarmentStyle(ByVal iRsId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iNumTrim As Integer, ByVal sDvnRs As String, ByVal sDvnRt As String, ByVal iSCNewId As Integer, ByVal iKSNewId As Integer, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As OleDb.OleDbConnection) As Integer
        Dim sSql As String
        Dim cm As OleDb.OleDbCommand
        Dim tr As OleDb.OleDbDataReader
        Dim iPos As Integer
        Dim sRtStruId As String = ""
        Dim sRef As String
        Dim sGorL As String
        Dim sMachNum As String
        Dim iRtNewId As Integer
        Dim iNewId As Integer
        Dim sSdId As String
        Dim sCreTime As String

        copy_GarmentStyle = -1

        ' An iSCNewId of -1 keeps the source ScID because the column expression "Rs.ScID" goes
        ' into the SELECT list. Any other value is inlined as a literal, so 12 becomes "12".
        If iSCNewId = -1 Then
            sSdId = "Rs.ScID"
        Else
            sSdId = iSCNewId.ToString
        End If

        ' select correct creation date
        If bResetCreDate Then
            '   if new creation time =  true then set current time
            sCreTime = "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'"
        Else
            '   if new crea time = false then just copy the time from rs-record
            sCreTime = "Rs.CreTime"
        End If

        '   insert first rs-record
        sSql = "INSERT INTO Rs (GrmCmp, " & _
                "Dvn, " & _
                "Ref, " & _
                "RefAlt, " & _
                "ScID, " & _
                "KsID, " & _
                "Nos, " & _
                "NumTrim, " & _
                "Descr, " & _
                "UsrID, " & _
                "UpdTime, " & _
                "CreTime, " & _
                "RibToPlain, " & _
                "OffMachSteam, " & _
                "CoverPage) " & _
                "SELECT Rs.GrmCmp, " & _
                "Rs.Dvn," & _
                "'" & Replace(sNewRef, "'", "''") & "', " & _
                "Rs.RefAlt, " & _
                sSdId & ", " & _
                iKSNewId.ToString & ", " & _
                "Rs.Nos, " & _
                "Rs.NumTrim, " & _
                "Rs.Descr, " & _
                iUsrId.ToString & "," & _
                "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & _
                sCreTime & ", " & _
                "Rs.RibToPlain, " & _
                "Rs.OffMachSteam, " & _
                "Rs.CoverPage " & _
                "FROM Rs " & _
                "WHERE Rs.RsId = " & iRsId.ToString

        ' The new row takes Ref from sNewRef and KsID from iKSNewId; every other column except the
        ' user and the times comes from the source row chosen by iRsId.
        cm = New OleDb.OleDbCommand(sSql, cn)
        ' An INSERT is run through ExecuteReader. Closing the reader at once frees the connection
        ' for the next command.
        tr = cm.ExecuteReader
        tr.Close()

        ' Every child insert below uses the id returned here, so this lookup has to follow the Rs
        ' insert and come before them.
        iNewId = get_iRsId(sNewRef, iNumTrim, iKSNewId, sDvnRs, cn)

        '   dispensing of rs stru records
        sSql = "INSERT INTO RsStru (RsID, Pos, RorT, PanID, PanDescr, MachNum, " & _
                "DorT, SzSameStru, SameBodyShape, Str, WidScl, LenScl, NumReq, " & _
                "Clr, AttStgID, StruPosID) SELECT " & iNewId.ToString & ", " & _
                "RsStru.Pos, RsStru.RorT, RsStru.PanID, RsStru.PanDescr, RsStru.MachNum, " & _
                "RsStru.DorT, RsStru.SzSameStru, RsStru.SameBodyShape, RsStru.Str, RsStru.WidScl, " & _
                "RsStru.LenScl, RsStru.NumReq, RsStru.Clr, RsStru.AttStgID, RsStru.StruPosID" & _
                " FROM RsStru WHERE RsStru.RsId = " & iRsId.ToString
        ' Pos is copied unchanged, so the copied RsStruSz rows still pair with their RsStru rows
        ' on (RsID, Pos), as the later join expects.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   dispensing of rs com records
        sSql = "INSERT INTO RsCom (RsID, Pos, ComPos, Seq, SectNum, SizeNum, Descr)" & _
                " SELECT " & iNewId.ToString & ", " & _
                "RsCom.Pos, RsCom.ComPos, RsCom.Seq, RsCom.SectNum, RsCom.SizeNum, RsCom.Descr" & _
                " FROM RsCom WHERE RsCom.RsId = " & iRsId.ToString
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   dispensing of stru sz records
        sSql = "INSERT INTO RsStruSz (RsID, Pos, SzID, RtStruID, VerbSect, KnitSys, TxtExtra)" & _
                " SELECT " & iNewId.ToString & ", " & _
                "RsStruSz.Pos, RsStruSz.SzID, RsStruSz.RtStruID, RsStruSz.VerbSect," & _
                " RsStruSz.KnitSys, RsStruSz.TxtExtra" & _
                " FROM RsStruSz WHERE RsStruSz.RsId = " & iRsId.ToString
        ' Size rows keep the source RtStruID for now. The loop further down replaces the ids of
        ' local structures with their clones.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   dispensing of gc records
        sSql = "INSERT INTO RsGc (RsID, Type, Line, Info) " & _
                        "SELECT " & iNewId.ToString & ", RsGc.Type, RsGc.Line," & _
                        " RsGc.Info FROM RsGc WHERE RsGc.RsId = " & iRsId.ToString & ""
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   insert into compohist
        sSql = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr)" & _
                " VALUES ('RS'," & iNewId.ToString & "," & _
                "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & _
                iUsrId.ToString & ",'" & Replace(sOldRef.ToString.Trim, "'", "''") & "','Copied from " & Replace(sOldRef.ToString.Trim, "'", "''") & "')"
        ' GrmCmp 'RS' with the new id ties the history row to the copy. The trimmed old reference,
        ' with single quotes doubled, fills both PrevRef and the "Copied from" text.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   get all used rt-stru-id's
        sSql = "SELECT DISTINCT RsStruSz.RtStruID FROM RsStruSz INNER JOIN RsStru ON (RsStruSz.Pos = RsStru.Pos) AND (RsStruSz.RsID = RsStru.RsID) WHERE (((RsStruSz.RsID)=" & iRsId.ToString & ") AND ((RsStru.DorT)='T'))"

        ' The join reads the source style, not the copy, and keeps only sizes whose structure row
        ' has DorT 'T'. DISTINCT lists an id once even when several sizes share it.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        Do Until tr.Read = False
            ' A separator goes only between ids, so ids 5 and 9 give "5;9" with no leading or
            ' trailing semicolon.
            If sRtStruId <> "" Then
                sRtStruId = sRtStruId & ";"
            End If
            sRtStruId = sRtStruId & tr(0).ToString
        Loop
        tr.Close()

        '   get more rt-stru-info
        If sRtStruId <> "" Then
            ' The creation time is rebuilt here because the earlier expression named Rs.CreTime, a
            ' column that does not belong to the RtStruTxt SELECT below.
            If bResetCreDate Then
                '   if new creation time =  true then set current time
                sCreTime = "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'"
            Else
                '   if new crea time = false then just copy the time from rs-record
                sCreTime = "RtStruTxt.CreTime"
            End If

            Dim sA() As String = Split(sRtStruId, ";")
            For iPos = 0 To UBound(sA)
                sSql = "SELECT RtStruTxt.Ref, RtStruTxt.GorL, RtStruTxt.MachNum " & _
                    " FROM RtStruTxt WHERE RtStruTxt.RtStruID = " & sA(iPos)
                cm = New OleDb.OleDbCommand(sSql, cn)
                tr = cm.ExecuteReader
                ' If the RtStruID has no RtStruTxt row, the reader is closed in the Else branch
                ' and that id is skipped. If there are several rows, the loop leaves the values of
                ' the last one.
                If tr.HasRows Then
                    Do Until tr.Read = False
                        sRef = tr(0)
                        sGorL = tr(1)
                        sMachNum = tr(2)
                    Loop
                    ' The reader must be closed before the INSERT command below runs on the same
                    ' connection.
                    tr.Close()
                    '   just copy L rt-stru
                    If sGorL = "L" Then
                        '   insert rt-stru data
                        sSql = "INSERT INTO RtStruTxt (GrmCmp, " & _
                            "Dvn, " & _
                            "Ref, " & _
                            "GorL, " & _
                            "RsId, " & _
                            "UsrID, " & _
                            "CreTime, " & _
                            "UpdTime, " & _
                            "MachNum, " & _
                            "Descr, " & _
                            "GaID, " & _
                            "RorT, " & _
                            "StruTypeID, " & _
                            "AttachID, " & _
                            "Act, " & _
                            "TxtFullPage, " & _
                            "TxtHalfPage) " & _
                            "SELECT RtStruTxt.GrmCmp, " & _
                            "RtStruTxt.Dvn, " & _
                            "RtStruTxt.Ref, " & _
                            "RtStruTxt.GorL, " & _
                            iNewId.ToString & ", " & _
                            "RtStruTxt.UsrID, " & _
                            sCreTime & ", " & _
                            "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & _
                            "RtStruTxt.MachNum, " & _
                            "RtStruTxt.Descr, " & _
                            "RtStruTxt.GaID, " & _
                            "RtStruTxt.RorT, " & _
                            "RtStruTxt.StruTypeID, " & _
                            "RtStruTxt.AttachID, " & _
                            "RtStruTxt.Act, " & _
                            "RtStruTxt.TxtFullPage, " & _
                            "RtStruTxt.TxtHalfPage " & _
                            "FROM RtStruTxt " & _
                            "WHERE RtStruTxt.RtStruID = " & sA(iPos)
                        ' The clone keeps Ref, MachNum and the original UsrID, but takes RsId from
                        ' the new style. This is what lets the get_iRtStru lookup tell it apart
                        ' from the source row.
                        cm = New OleDb.OleDbCommand(sSql, cn)
                        tr = cm.ExecuteReader
                        tr.Close()

                        '   new id
                        iRtNewId = get_iRtStru("T", sRef, CInt(sMachNum), sDvnRt, iNewId, cn)

                        '   update rs-stru-sz
                        sSql = "UPDATE RsStruSz SET RsStruSz.RtStruID = " & iRtNewId.ToString & "" & _
                            " WHERE RsStruSz.RsId = " & iNewId.ToString & "" & _
                            " AND RsStruSz.RtStruID = " & sA(iPos)
                        ' iRtNewId comes from get_iRtStru called with "T", the copied Ref, MachNum
                        ' as an integer, sDvnRt and the new RsId. The WHERE on the new RsId limits
                        ' the repointing to the copy's size rows, so the source style keeps the
                        ' original structure.
                        cm = New OleDb.OleDbCommand(sSql, cn)
                        tr = cm.ExecuteReader
                        tr.Close()
                    End If
                Else
                    tr.Close()
                End If

            Next iPos

        End If
        tr.Close()

        ' The new RsId is the result. Callers use it to address the copied style.
        copy_GarmentStyle = iNewId

    End Function

    ''' <summary>
    ''' Copies stripe iKrId to a new Str row with reference sNewRef and KsID iKsNewId, then copies
    ''' its StrSeq rows and logs the copy. The new row keeps the source CreTime and gets the current
    ''' UpdTime. The function returns the StrID found by get_iKrId.
    ''' </summary>
    Public Function copy_GarmentStripes(ByVal iKrId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iKsNewId As Integer, ByVal iUsrId As Integer, ByRef cn As OleDb.OleDbConnection) As Integer
        ' overview:
        '   1) copy all str prop from old str id to new one
        '   2) get new str id
        '   3) copy strseq
        '   4) insert cmphist

        Dim sSql As String
        Dim cm As OleDb.OleDbCommand
        Dim tr As OleDb.OleDbDataReader
        ' -1 stays only until get_iKrId supplies the id of the row inserted below.
        Dim iNewId As Integer = -1

        '   copy main properties + insertion

        sSql = "INSERT INTO Str (GrmCmp, " & _
                "Dvn, " & _
                "Ref, " & _
                "KsID, " & _
                "Descr, " & _
                "UsrID, " & _
                "CreTime, " & _
                "UpdTime, " & _
                "Unit, " & _
                "ClrWayID, " & _
                "AnchPos, " & _
                "StrIncRib)" & _
                " SELECT Str.GrmCmp, " & _
                "Str.Dvn, " & _
                "'" & Replace(sNewRef, "'", "''") & "', " & _
                iKsNewId.ToString & ", " & _
                "Str.Descr, " & _
                iUsrId.ToString & ", " & _
                "Str.CreTime, " & _
                "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & _
                "Str.Unit, " & _
                "Str.ClrWayID, " & _
                "Str.AnchPos, " & _
                "Str.StrIncRib " & _
                "FROM Str" & _
                " WHERE Str.StrID = " & iKrId.ToString
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   get new id
        iNewId = get_iKrId(sNewRef, iKsNewId, cn)

        ' copy strseq
        sSql = "INSERT INTO StrSeq (StrID, SzID, PanRef, PanPos, ClrWayID, AnchPos, IncRib, StrSeq, FillTop, FillBot, RibClr, CreTime, UpdTime)" & _
                " SELECT " & iNewId.ToString & ", StrSeq.SzID, StrSeq.PanRef, StrSeq.PanPos, StrSeq.ClrWayID, StrSeq.AnchPos, StrSeq.IncRib, StrSeq.StrSeq, StrSeq.FillTop, StrSeq.FillBot, StrSeq.RibClr, StrSeq.CreTime, StrSeq.UpdTime" & _
                " FROM StrSeq" & _
                " WHERE StrSeq.StrId = " & iKrId.ToString
        ' Only StrID changes in the copied sequence rows. Their CreTime and UpdTime are copied as
        ' they are, unlike the parent row.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        '   insert into compohist
        sSql = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr)" & _
                " VALUES ('KR'," & iNewId.ToString & "," & _
                "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & _
                iUsrId.ToString & ",'" & Replace(sOldRef.ToString.Trim, "'", "''") & "','Copied from " & Replace(sOldRef.ToString.Trim, "'", "''") & "')"
        ' This mirrors the style history entry but uses GrmCmp 'KR'.
        cm = New OleDb.OleDbCommand(sSql, cn)
        tr = cm.ExecuteReader
        tr.Close()

        Return iNewId
    End Function

#End Region

#Region "Remove Size link between chart and Statement"

    ''' <summary>
    ''' sKsId is a semicolon list of ScKs ids. For each id, struc_ScKs_Load runs with the filter
    ''' ";ScId;KsId", filling sRefFilterA and the first struc_ScKs. If a filter slot holds "KS", the
    ''' size columns of the existing KS row are overwritten with the loaded size ids; otherwise a
    ''' new KS row is inserted with blank description fields.
    ''' </summary>
    Public Sub removeSizeLinkBetweenChartAndStatement(ByVal iScId As Integer, ByVal sKsId As String, ByRef cn As OleDb.OleDbConnection)
        Dim sKsIdA() As String = Split(sKsId, ";")
        Dim iKsPos As Integer, iPos As Integer, iSz As Integer
        ' The array has five slots, which struc_ScKs_Load fills. The loop below scans all of them
        ' for "KS".
        Dim sRefFilterA(4) As String
        Dim struc_ScKsA(0) As struc_ScKs
        Dim sSql As String = ""

        Dim oCm As OleDb.OleDbCommand
        Dim oTr As OleDb.OleDbDataReader

        For iKsPos = 0 To UBound(sKsIdA)
            struc_ScKs_Load(";" & iScId.ToString & ";" & sKsIdA(iKsPos), sRefFilterA, struc_ScKsA, cn)
            For iPos = 0 To UBound(sRefFilterA)
                ' sSql is cleared for each slot and left set only by Exit For. The insert branch
                ' therefore runs only when no slot equals "KS".
                sSql = ""
                If sRefFilterA(iPos) = "KS" Then
                    sSql = "UPDATE ScKs SET "
                    ' Elements 0 to UBound-1 go to SzId1 onward, so the last array element is not
                    ' written. With UBound 20, elements 0 to 19 fill SzId1 to SzId20.
                    For iSz = 0 To UBound(struc_ScKsA(0).iSzID) - 1
                        sSql = sSql & "ScKS.SzId" & (iSz + 1).ToString & " = " & struc_ScKsA(0).iSzID(iSz).ToString
                        If iSz <> UBound(struc_ScKsA(0).iSzID) - 1 Then sSql = sSql & ", "
                    Next iSz
                    sSql = sSql & " WHERE ScKs.ScKsId = " & sKsIdA(iKsPos) & " AND ScKs.GrmCmp = 'KS'"
                    Exit For
                End If
            Next iPos
            If sSql = "" Then
                ' The column list names 20 size columns, so the loop below has to add exactly 20
                ' values. That holds only when UBound(iSzID) is 20.
                sSql = "INSERT INTO ScKs (ScKsID, GrmCmp, GrmTypeID, GrmDescr, GrmDescrID, FbID, FbDescr, FbStLenDescr, SzID1, SzID2, SzID3, SzID4, SzID5, SzID6, SzID7, SzID8, SzID9, SzID10, SzID11, SzID12, SzID13, SzID14, SzID15, SzID16, SzID17, SzID18, SzID19, SzID20) VALUES (" _
                     & sKsIdA(iKsPos) & ", 'KS', 0, '', '', 0, '', '', "
                For iSz = 0 To UBound(struc_ScKsA(0).iSzID) - 1
                    sSql = sSql & struc_ScKsA(0).iSzID(iSz).ToString
                    If iSz <> UBound(struc_ScKsA(0).iSzID) - 1 Then sSql = sSql & ", "
                Next iSz
                sSql = sSql & ")"
            End If
            oCm = New OleDb.OleDbCommand(sSql, cn)
            oTr = oCm.ExecuteReader
            oTr.Close()
        Next iKsPos
    End Sub

    ''' <summary>
    ''' Sets SzId1 to SzId{pub_co_MaxSz} to 0 on the ScKs row that matches both the id and sGrmCmp.
    ''' No other column is touched.
    ''' </summary>
    Public Sub removeSzIdfromScKs(ByVal iId As Integer, ByVal sGrmCmp As String, ByRef cn As OleDb.OleDbConnection)
        Dim sSql As String = ""

        Dim sRefFilterA(4) As String
        Dim oCm As OleDb.OleDbCommand
        Dim oTr As OleDb.OleDbDataReader
        Dim struc_ScKsA(0) As struc_ScKs

        struc_ScKs_Load(";;" & iId.ToString, sRefFilterA, struc_ScKsA, cn)

        sSql = "UPDATE ScKs SET "
        ' With pub_co_MaxSz = 3 the text becomes "ScKS.SzId1 = 0, ScKS.SzId2 = 0, ScKS.SzId3 = 0".
        ' The last item gets no comma.
        For iPos As Integer = 1 To pub_co_MaxSz
            sSql = sSql & "ScKS.SzId" & iPos.ToString & " = 0"
            If iPos <> pub_co_MaxSz Then sSql = sSql & ", "
        Next iPos
        sSql = sSql & " WHERE ScKs.ScKsId = " & iId.ToString & " AND ScKs.GrmCmp = '" & Replace(sGrmCmp, "'", "''") & "'"

        oCm = New OleDb.OleDbCommand(sSql, cn)
        oTr = oCm.ExecuteReader
        oTr.Close()
    End Sub
#End Region

#Region "Return selection codes for GcGroup"
    ''' <summary>
    ''' Returns the Ref values of qualifying GcGrp items as single-quoted text joined by commas,
    ''' such as 'A','B', a form that fits inside an SQL IN (...) list. Site groups ('S') are used
    ''' when any exist for sGrmCmp; otherwise default groups ('D') are used, each in Seq order.
    ''' </summary>
    Public Function basFrmTran_sUsedGrmCmpForGcGroup(ByVal sGrmCmp As String, ByRef cn As OleDb.OleDbConnection) As String
        Dim sFoundRefs As String = ""
        Dim bOnce As Boolean = False
        Dim sSql As String
        Dim oCm As OleDb.OleDbCommand
        Dim oTr As OleDb.OleDbDataReader
        Dim iPos As Integer
        Dim sId As String = ""
        Dim sGcA() As String
        Dim sGcItemId As String = ""
        Dim struc_GcA(0) As struc_Gc

        '   search if there are gcgroups connected to this grmcmp
        '   if not, then search in dflt gcgroup

        ' search via sites
        sSql = "SELECT GcGrp.GcId" & _
                " FROM GcGrp" & _
                " WHERE GcGrp.GrmCmp = '" & Replace(sGrmCmp, "'", "''") & "'" & _
                " AND GcGrp.DfltOrSite = 'S'" & _
                " ORDER BY GcGrp.Seq"
        oCm = New OleDb.OleDbCommand(sSql, cn)
        oTr = oCm.ExecuteReader
        ' When site rows exist, this same reader is read in the loop below. Otherwise it is closed
        ' and replaced by the default query.
        If Not oTr.HasRows Then
            bOnce = True
        End If

        If bOnce Then
            oTr.Close()
            ' search via dflt
            sSql = "SELECT GcGrp.GcId" & _
                    " FROM GcGrp" & _
                    " WHERE GcGrp.GrmCmp = '" & Replace(sGrmCmp, "'", "''") & "'" & _
                    " AND GcGrp.DfltOrSite = 'D'" & _
                    " ORDER BY GcGrp.Seq"
            oCm = New OleDb.OleDbCommand(sSql, cn)
            oTr = oCm.ExecuteReader
        End If

        Do Until oTr.Read = False
            If sId <> "" Then
                sId = sId & ";"
            End If
            sId = sId & oTr(0).ToString
        Loop
        oTr.Close()

        ' then read the correct gc's
        sGcA = Split(sId, ";")
        ' If no GcId was found, sId is empty and Split returns one empty string. The loop then
        ' still runs once, with the filter "1;".
        For iPos = 0 To UBound(sGcA)
            struc_Gc_Load("1;" & sGcA(iPos), struc_GcA, cn)
            '   search the dflt, add the items with
            '       text
            '       multpan = 0
            '   but only if these are non ext
            If struc_GcA(0).SaveRef = "1" And _
                struc_GcA(0).MultPan = "0" And _
                struc_GcA(0).MultSz = "0" Then
                ' Only items with SaveRef "1" and MultPan and MultSz "0" get this far. Those whose
                ' Ref starts with EXT_ or SYS_ are left out.
                If Not (struc_GcA(0).Ref.StartsWith("EXT_") Or struc_GcA(0).Ref.StartsWith("SYS_")) Then
                    If sGcItemId <> "" Then
                        sGcItemId = sGcItemId & ","
                    End If

                    sGcItemId = sGcItemId & "'" & struc_GcA(0).Ref & "'"
                End If
            End If
        Next iPos
        Return sGcItemId
    End Function
#End Region

#Region "Return Selection Codes for FloK's "
    ''' <summary>
    ''' Finds the frame item whose sGcRef matches sFloKFunc, splits its sGcItemId on ";", and looks
    ''' up each id in struc_FloKFunc by sGcId. A position of -1 counts as no match and is skipped
    ''' without adding a separator. The found codes are joined with ";".
    ''' </summary>
    Public Function floK_sGetCodes(ByVal sFunc As String, ByVal sFloKFunc As String, ByRef struc_FloKFrame() As struc_GcGrpItem, ByRef struc_FloKFunc() As struc_GcGrpItem) As String
        Dim iPosA As Integer, iPosB As Integer, iCount As Integer
        Dim sGcItemId() As String
        iPosA = struc_GcGrpItem_iItemPos("sGcRef;" & sFloKFunc, struc_FloKFrame)
        floK_sGetCodes = ""
        If iPosA <> -1 Then
            If struc_FloKFrame(iPosA).sGcItemId <> "" Then
                sGcItemId = Split(struc_FloKFrame(iPosA).sGcItemId, ";")
                For iCount = 0 To UBound(sGcItemId)
                    iPosB = struc_GcGrpItem_iItemPos("sGcId;" & sGcItemId(iCount), struc_FloKFunc)
                    If iPosB <> -1 Then
                        If floK_sGetCodes <> "" Then
                            floK_sGetCodes = floK_sGetCodes & ";"
                        End If
                        ' For "LET" the code is the last two characters of sGcRef, so "XB3" gives
                        ' "B3". Otherwise the letter is replaced by its place in "ABCDEFGHIJ", so
                        ' "XB3" gives "23" and "XJ5" gives "105". A letter outside A to J gives 0.
                        If sFunc = "LET" Then
                            floK_sGetCodes = floK_sGetCodes & Right(struc_FloKFunc(iPosB).sGcRef, 2)
                        Else
                            floK_sGetCodes = floK_sGetCodes & InStr("ABCDEFGHIJ", Left(Right(struc_FloKFunc(iPosB).sGcRef, 2), 1)).ToString
                            floK_sGetCodes = floK_sGetCodes & Right(struc_FloKFunc(iPosB).sGcRef, 1)
                        End If
                    End If
                Next
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' remove all letters from the nunmber, allow only delimtor "."
    ''' </summary>
    ''' <param name="sTxt">from this sTxt the letters must be removed</param>
    ''' <returns>just the numbers</returns>
    ''' <remarks>Everywhere where I want to remove unit wants this function
    ''' mustbe called first then call this function
    ''' </remarks>
    Public Function sRemoveLettersLeaveNumber(ByVal sTxt As String) As String
        ' Keeps only the leading run of digits and dots and stops at the first other character.
        ' For example, "12.5cm" gives "12.5", "cm12" gives "", "1.2.3" is kept whole, and empty
        ' input gives "".
        Dim iPos As Integer
        sRemoveLettersLeaveNumber = ""

        For iPos = 0 To sTxt.Length - 1
            If Not "0123456789.".Contains(sTxt.Substring(iPos, 1)) Then
                Exit For
            Else
                sRemoveLettersLeaveNumber &= sTxt.Substring(iPos, 1)
            End If
        Next
    End Function

#Region "Text Box Validators"

    ''' <summary>
    ''' Returns True when the trimmed text converts implicitly to Single. Any failed conversion, or
    ''' Nothing, which makes Trim throw, lands in the Catch and gives False.
    ''' </summary>
    Public Function bCheckSingle(ByVal sValue As String) As Boolean
        bCheckSingle = True
        Try
            Dim s As Single = sValue.Trim
        Catch ex As Exception
            bCheckSingle = False
        End Try
    End Function

    ''' <summary>
    ''' The first check only tests that CInt succeeds, and CInt also accepts text like "2.5" by
    ''' rounding. The second check compares the converted value's text with the trimmed input, so
    ''' "2.5" and "007" fail while " 42 " passes.
    ''' </summary>
    Public Function bCheckInteger(ByVal sValue As String) As Boolean
        bCheckInteger = True
        Try
            Dim s As Single = CInt(sValue.Trim)
        Catch ex As Exception
            bCheckInteger = False
        End Try
        If bCheckInteger Then
            If CInt(sValue).ToString <> sValue.Trim Then
                bCheckInteger = False
            End If
        End If
    End Function

#End Region

#Region "GET LNG TO OBJECTS"
    ''' <summary>
    ''' The label's Tag holds the text number, and an empty Tag skips the lookup. The filter is
    ''' "0;language;tag". When the loaded entry has iNum -1, the label keeps its current text.
    ''' </summary>
    Public Sub lngLblSetC1Label(ByVal sLng As String, ByRef ctrl As C1Label, ByRef cn As OleDb.OleDbConnection)
        If ctrl.Tag <> "" Then
            ' Take Label and go check.
            Dim struc_LangA(1) As struc_Lang

            struc_LangLoad("0;" & sLng & ";" + ctrl.Tag, struc_LangA, cn)
            If struc_LangA(0).iNum <> -1 Then
                ctrl.Text = struc_LangA(0).sTxt
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks the text up in sLng first. If it is missing and sLng is not "GBR", the GBR text is
    ''' returned with a "*" prefix, so a missing DEU text 57 with GBR "Size" gives "*Size". Missing
    ''' in both gives "MISS LNG:57".
    ''' </summary>
    Public Function lngReturnTxt(ByVal sLng As String, ByVal iNum As Integer, ByRef cn As OleDb.OleDbConnection) As String
        lngReturnTxt = ""

        Dim struc_LangA(1) As struc_Lang

        struc_LangLoad("0;" & sLng & ";" + iNum.ToString, struc_LangA, cn)
        If struc_LangA(0).iNum <> -1 Then
            lngReturnTxt = struc_LangA(0).sTxt
        Else
            If sLng <> "GBR" Then
                struc_LangLoad("0;GBR;" + iNum.ToString, struc_LangA, cn)
                lngReturnTxt = ("*") & struc_LangA(0).sTxt
            End If
            ' This checks the most recent load. For "GBR", that is the first lookup, so a missing
            ' GBR text goes straight to the "MISS LNG:" marker.
            If struc_LangA(0).iNum = -1 Then
                lngReturnTxt = "MISS LNG:" & iNum.ToString
            End If
        End If
    End Function
#End Region

End Module
