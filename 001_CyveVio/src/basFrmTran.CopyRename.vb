' Duplicates and renames records over an OLE DB connection by building SQL text and running each
' statement in turn on the caller's connection. Each copy inserts a new header row with
' INSERT...SELECT from the source row, substituting the new reference, and then looks the new id
' up again by reference through a get_i…Id helper. That id is spliced into the child-table copies
' as their foreign key, so the header insert and the lookup must come first. Renames update the
' Ref column in place, keeping the id. All renames and the size chart and knitting statement
' copies then add a CmpHist row tagged with a component code, the user and the previous reference.
Imports C1.Win.C1TrueDBGrid

Imports System.Math
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Module basFrmTran

#Region "Copy Fabric"
    ''' <summary>
    ''' Copies fabric iFbId into division sDvnTo under sNewRef, then copies its FbYn, FbPanSz and
    ''' FbFactScl rows onto the new id, which is returned. The header's UsrID, UpdTime and CreTime
    ''' are taken unchanged from the source row, so iUsrId and bResetCreDate have no effect on the
    ''' result.
    ''' </summary>
    Public Function copy_Fabric(ByVal iFbId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal sDvnTo As String, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim iNewFbId As Integer = -1
        Dim rs As OleDbDataReader
        Dim sSQL As String

        ' The two ? placeholders are positional: OLE DB binds them in the order the parameters are
        ' added, Dvn first and Ref second, whatever names are given. If no Fb row has iFbId, the
        ' SELECT returns nothing and no row is inserted.
        sSQL = "INSERT INTO Fb (Dvn, GrmCmp, Ref, Descr, UsrID, UpdTime, CreTime, Act, GaID, YnLenNed, YnLenUnit, CouPerRnd, SlvHeadRatio, SlvHeadCou, SlvHeadNed)" & _
               " SELECT ?, Fb.GrmCmp, ?, Fb.Descr, Fb.UsrID, Fb.UpdTime, Fb.CreTime, Fb.Act, Fb.GaID, Fb.YnLenNed, Fb.YnLenUnit, Fb.CouPerRnd, Fb.SlvHeadRatio, Fb.SlvHeadCou, Fb.SlvHeadNed" & _
               " FROM Fb" & _
               " WHERE Fb.FbId = " & iFbId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        ' Coalescing to String.Empty means a Nothing argument is bound as an empty string rather
        ' than as a null reference.
        cmd.Parameters.AddWithValue("@Dvn", If(sDvnTo, String.Empty))
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        ' ExecuteReader is used for a statement that returns no rows. The reader is closed at once
        ' because the connection can serve only one open reader before the next command runs.
        rs = cmd.ExecuteReader
        rs.Close()
        ' The new row is found by its new reference and target division, so this pair must
        ' identify it uniquely. Every child copy below writes whatever id this returns.
        iNewFbId = get_iFbId(sNewRef, sDvnTo, cn)

        ' The new id goes in as a literal in the select list, so each FbYn row of the source is
        ' duplicated with FbID replaced. For example, a source fabric with three yarn rows yields
        ' three new rows carrying the new id.
        sSQL = "INSERT INTO FbYn ( FbID, YnID, YnNum, Ends, Pct)" & _
               " SELECT  " & iNewFbId.ToString & ",FbYn.YnID, FbYn.YnNum, FbYn.Ends, FbYn.Pct" & _
               " FROM FbYn" & _
               " WHERE FbYn.FbId = " & iFbId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        ' Panel size rows are copied in the same way, keyed to the new fabric id.
        sSQL = "INSERT INTO FbPanSz (FbID, Pan, FbSz, YnLen)" & _
               " SELECT " & iNewFbId.ToString & ", FbPanSz.Pan, FbPanSz.FbSz, FbPanSz.YnLen" & _
               " FROM FbPanSz" & _
               " WHERE FbPanSz.FbId = " & iFbId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        ' Scale factor rows are the last child table copied for a fabric.
        sSQL = "INSERT INTO FbFactScl (FbID, Scl, FactType, Fact)" & _
               " SELECT " & iNewFbId.ToString & ", FbFactScl.Scl, FbFactScl.FactType, FbFactScl.Fact" & _
               " FROM FbFactScl" & _
               " WHERE FbFactScl.FbId = " & iFbId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()
        Return iNewFbId
    End Function

#End Region

#Region "Copy Yarn Code"
    ''' <summary>
    ''' Copies yarn iYnId into division sDvnTo under sNewRef and returns the id found for that pair.
    ''' Only the Yn row is copied; no child tables are touched, and the remaining fields, user and
    ''' times included, come from the source row.
    ''' </summary>
    Public Function copy_Yarn(ByVal iYnId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal sDvnTo As String, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim iNewYnId As Integer = -1
        Dim rs As OleDbDataReader
        Dim sSQL As String

        sSQL = "INSERT INTO Yn (Dvn, GrmCmp, Ref, Descr, UsrID, UpdTime, CreTime, IncOil, Act, CountSys, NumCmp, CountCmp, MoistOil, PctOilAB, PctMoistRegainAB, TexAB, PctOilFF, PctMoistRegainFF, TexFF)" & _
               " SELECT ?, Yn.GrmCmp, ?, Yn.Descr, Yn.UsrID, Yn.UpdTime, Yn.CreTime, Yn.IncOil, Yn.Act, Yn.CountSys, Yn.NumCmp, Yn.CountCmp, Yn.MoistOil, Yn.PctOilAB, Yn.PctMoistRegainAB, Yn.TexAB, Yn.PctOilFF, Yn.PctMoistRegainFF, Yn.TexFF" & _
               " FROM Yn" & _
               " WHERE Yn.YnId = " & iYnId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Dvn", If(sDvnTo, String.Empty))
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader

        iNewYnId = get_iYnId(sNewRef, sDvnTo, cn)

        rs.Close()

        Return iNewYnId

    End Function
#End Region

#Region "Copy Size Chart"
    ''' <summary>
    ''' Copies size chart iScId under sNewRef with its ScKs, ScGc, PanRef, ScTxt and ScSclDtl rows,
    ''' logs the copy and returns the new id. Dvn is taken from the source row, so sDvn is only used
    ''' for the lookup and must match the source's division for it to find the copy.
    ''' </summary>
    Public Function copy_SizeChart(ByVal iScId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iNos As Integer, ByVal sDvn As String, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim iNewScId As Integer = -1
        Dim rs As OleDbDataReader
        Dim sSQL As String
        Dim sCreDate As String

        ' The result is spliced into the SELECT list. A quoted literal such as '…/… 14:05:09' in
        ' yyyy/MM/dd HH:mm:ss form (24-hour clock) stamps the copy with the current time. The bare
        ' column name Sc.CreTime keeps the source's creation time instead.
        If bResetCreDate Then
            sCreDate = "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'"
        Else
            sCreDate = "Sc.CreTime"
        End If

        ' Unlike the fabric and yarn copies, UsrID is set to iUsrId and UpdTime to the current
        ' time. Only Ref is bound as a parameter; the rest is concatenated text.
        sSQL = "INSERT INTO Sc (Dvn, GrmCmp, Ref, Nos, UsrID, UpdTime, CreTime, Unit, KsID, ScGraID) " & _
               "SELECT Sc.Dvn, Sc.GrmCmp,?, Sc.Nos, " & iUsrId.ToString & ", '" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & sCreDate & ", Sc.Unit, Sc.KsID, Sc.ScGraID " & _
               "FROM Sc WHERE Sc.ScId = " & iScId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()

        ' The new chart is located by reference, Nos and division. iNos should therefore equal the
        ' source's Nos, because Nos is copied from the source row.
        iNewScId = get_iScId(sNewRef, iNos, sDvn, cn)

        'insert into ScKs
        sSQL = "INSERT INTO ScKs (ScKsID, GrmCmp, GrmTypeID, GrmDescr, GrmDescrID, FbID, FbDescr, FbStLenDescr, SzID1, SzID2, SzID3, SzID4, SzID5, SzID6, SzID7, SzID8, SzID9, SzID10, SzID11, SzID12, SzID13, SzID14, SzID15, SzID16, SzID17, SzID18, SzID19, SzID20) " & _
                "SELECT " & iNewScId.ToString & ", ScKs.GrmCmp, ScKs.GrmTypeID, ScKs.GrmDescr, ScKs.GrmDescrID, ScKs.FbID, ScKs.FbDescr, ScKs.FbStLenDescr, ScKs.SzID1, ScKs.SzID2, ScKs.SzID3, ScKs.SzID4, ScKs.SzID5, ScKs.SzID6, ScKs.SzID7, ScKs.SzID8, ScKs.SzID9, ScKs.SzID10, ScKs.SzID11, ScKs.SzID12, ScKs.SzID13, ScKs.SzID14, ScKs.SzID15, ScKs.SzID16, ScKs.SzID17, ScKs.SzID18, ScKs.SzID19, ScKs.SzID20 " & _
               "FROM ScKs " & _
               "WHERE ScKS.ScKsID = " & iScId.ToString & " AND ScKs.GrmCmp = 'SC'"
        ' ScKs rows are keyed by ScKsID together with GrmCmp. The 'SC' filter picks only rows that
        ' belong to this size chart, and the copies keep GrmCmp 'SC' from the source rows.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into scgc
        sSQL = "INSERT INTO ScGc (ScID, Type, Line, Info) " & _
                "SELECT " & iNewScId.ToString & ", ScGc.Type, ScGc.Line, ScGc.Info " & _
                "FROM ScGc WHERE ScGc.ScId = " & iScId.ToString & ""
        ' Copies every ScGc row with Type, Line and Info unchanged.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into Panref 
        sSQL = "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID, FbID, FbDescr, FbStLenDescr, NumPan, Split, EquPanID, RtStruID, PanStart, GaID, RouteID) " & _
                "SELECT " & iNewScId.ToString & ", PanRef.GrmCmp, PanRef.PanNum, PanRef.PanID, PanRef.FbID, PanRef.FbDescr, PanRef.FbStLenDescr, PanRef.NumPan, PanRef.Split, PanRef.EquPanID, PanRef.RtStruID, PanRef.PanStart, PanRef.GaID, PanRef.RouteID " & _
                "FROM PanRef WHERE PanRef.ScKsID = " & iScId.ToString & " AND PanRef.GrmCmp = 'SC'"
        ' PanRef shares the ScKsID/GrmCmp keying with ScKs, so the same 'SC' filter applies.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into scTxt
        sSQL = "INSERT INTO ScTxt (ScID, TxtNum, Descr) " & _
                "SELECT " & iNewScId.ToString & ", ScTxt.TxtNum, ScTxt.Descr " & _
                "FROM ScTxt WHERE ScTxt.ScId = " & iScId.ToString & ""
        ' Copies the chart's text lines, keeping their TxtNum order values.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into scscldtl
        sSQL = "INSERT INTO ScSclDtl (ScID, SclPos, Scl, Fact, FactType, RTTypeID, ValSz1, ValSz2, ValSz3, ValSz4, ValSz5, ValSz6, ValSz7, ValSz8, ValSz9, ValSz10, ValSz11, ValSz12, ValSz13, ValSz14, ValSz15, ValSz16, ValSz17, ValSz18, ValSz19, ValSz20) " & _
               "SELECT " & iNewScId.ToString & ", ScSclDtl.SclPos, ScSclDtl.Scl, ScSclDtl.Fact, ScSclDtl.FactType, ScSclDtl.RTTypeID, ScSclDtl.ValSz1, ScSclDtl.ValSz2, ScSclDtl.ValSz3, ScSclDtl.ValSz4, ScSclDtl.ValSz5, ScSclDtl.ValSz6, ScSclDtl.ValSz7, ScSclDtl.ValSz8, ScSclDtl.ValSz9, ScSclDtl.ValSz10, ScSclDtl.ValSz11, ScSclDtl.ValSz12, ScSclDtl.ValSz13, ScSclDtl.ValSz14, ScSclDtl.ValSz15, ScSclDtl.ValSz16, ScSclDtl.ValSz17, ScSclDtl.ValSz18, ScSclDtl.ValSz19, ScSclDtl.ValSz20 " & _
               "FROM ScSclDtl WHERE ScSclDtl.ScId = " & iScId.ToString & ""
        ' Copies scale detail rows, including all twenty per-size value columns.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()


        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('SC'," & iNewScId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        ' Logs the copy against the new id with code 'SC'. The two ? are bound in order, PrevRef
        ' then Descr. sOldRef is not coalesced like sNewRef, so it must not be Nothing. For
        ' example, " AB12 " is stored as PrevRef "AB12" with Descr "Copied from AB12".
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Copied from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader

        rs.Close()
        ' The returned id is whatever get_iScId found, the same value written into every child row
        ' above.
        Return iNewScId

    End Function
#End Region

#Region "Rename Garment Stripe"
    ''' <summary>
    ''' Sets the Ref of Str row iKrId to sNewRef and logs the change under code 'KR'. The row keeps
    ''' its id, so the history row points at the same record. The history row is written even if the
    ''' UPDATE matched no row.
    ''' </summary>
    Public Sub rename_GarmentStripes(ByVal iKrId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iUsrId As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String

        sSQL = "UPDATE Str SET Str.Ref = ? WHERE Str.StrId = " & iKrId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()
        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('KR'," & iKrId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Renamed from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader
        rs.Close()
    End Sub


#End Region

#Region "Rename Garment Style"
    ''' <summary>
    ''' Renames Rs row iRsId in the same two steps, logging under code 'RS' with Descr "Renamed
    ''' from" plus the trimmed old reference.
    ''' </summary>
    Public Sub rename_GarmentStyle(ByVal iRsId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iUsrId As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String

        sSQL = "UPDATE Rs SET Rs.Ref = ? WHERE Rs.RsId = " & iRsId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()
        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('RS'," & iRsId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Renamed from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader
        rs.Close()
    End Sub


#End Region

#Region "Rename Size Chart"
    ''' <summary>
    ''' Renames Sc row iScId and logs under 'SC', the same code copy_SizeChart uses. The Descr text,
    ''' "Renamed from" or "Copied from", tells the two kinds of history row apart.
    ''' </summary>
    Public Sub rename_SizeChart(ByVal iScId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iUsrId As Integer, ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String

        sSQL = "UPDATE Sc SET Sc.Ref = ? WHERE Sc.ScId = " & iScId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()
        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('SC'," & iScId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Renamed from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader
        rs.Close()
    End Sub


#End Region

#Region "Rename Knitting Statement"
    ''' <summary>
    ''' Renames Ks row iKsId and logs under 'KS', following the same pattern as the other renames.
    ''' </summary>
    Public Sub rename_KnittingStatement(ByVal iKsId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iUsrId As Integer, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String

        sSQL = "UPDATE Ks SET Ks.Ref = ? WHERE Ks.KsId = " & iKsId.ToString & ""
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()
        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('KS'," & iKsId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Renamed from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader
        rs.Close()
    End Sub
#End Region

#Region "Copy Knitting Statement"
    ''' <summary>
    ''' Copies knitting statement iKsId under sNewRef with its ScKs, KsGc, PanRef, KsCom and KsShape
    ''' rows, logs the copy and returns the new id. Creation time follows bResetCreDate as in
    ''' copy_SizeChart, and iSCNewId can relink the copy to another size chart.
    ''' </summary>
    Public Function copy_KnittingStatement(ByVal iKsId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal iNos As Integer, ByVal sDvn As String, ByVal iSCNewId As Integer, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim iNewKsId As Integer = -1
        Dim rs As OleDbDataReader
        Dim sSQL As String
        Dim sCreDate As String

        If bResetCreDate Then
            sCreDate = "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'"
        Else
            sCreDate = "Ks.CreTime"
        End If


        ' A value of -1 or 0 keeps the source's ScID. Any other value is written as the copy's
        ' ScID; for example, 57 links the new statement to size chart 57. The two branches differ
        ' only in that column.
        If iSCNewId = -1 Or iSCNewId = 0 Then
            sSQL = "INSERT INTO Ks (GrmCmp, Dvn, Ref, RefAlt, Nos, UsrID, UpdTime, CreTime, ScID, KsGraID, UnitWid, UnitLen, SlvCouNdlRatio) " & _
                    "SELECT Ks.GrmCmp, Ks.Dvn,?, Ks.RefAlt, Ks.Nos, " & iUsrId.ToString & ", '" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & sCreDate & ", Ks.ScID, Ks.KsGraID, Ks.UnitWid, Ks.UnitLen, Ks.SlvCouNdlRatio FROM Ks WHERE Ks.KsId = " & iKsId.ToString & ""

        Else
            sSQL = "INSERT INTO Ks (GrmCmp, Dvn, Ref, RefAlt, Nos, UsrID, UpdTime, CreTime, ScID, KsGraID, UnitWid, UnitLen, SlvCouNdlRatio) " & _
                    "SELECT Ks.GrmCmp, Ks.Dvn,?, Ks.RefAlt, Ks.Nos, " & iUsrId.ToString & ", '" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', " & sCreDate & ", " & iSCNewId.ToString & ", Ks.KsGraID, Ks.UnitWid, Ks.UnitLen, Ks.SlvCouNdlRatio FROM Ks WHERE Ks.KsId = " & iKsId.ToString & ""
        End If

        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sNewRef, String.Empty))
        rs = cmd.ExecuteReader
        rs.Close()

        ' Like the size chart lookup, this relies on iNos and sDvn matching the values copied from
        ' the source row.
        iNewKsId = get_iKsId(sNewRef, iNos, sDvn, cn)

        'insert into ScKs
        sSQL = "INSERT INTO ScKs (ScKsID, GrmCmp, GrmTypeID, GrmDescr, GrmDescrID, FbID, FbDescr, FbStLenDescr, SzID1, SzID2, SzID3, SzID4, SzID5, SzID6, SzID7, SzID8, SzID9, SzID10, SzID11, SzID12, SzID13, SzID14, SzID15, SzID16, SzID17, SzID18, SzID19, SzID20) " & _
               "SELECT " & iNewKsId.ToString & ", ScKs.GrmCmp, ScKs.GrmTypeID, ScKs.GrmDescr, ScKs.GrmDescrID, ScKs.FbID, ScKs.FbDescr, ScKs.FbStLenDescr, ScKs.SzID1, ScKs.SzID2, ScKs.SzID3, ScKs.SzID4, ScKs.SzID5, ScKs.SzID6, ScKs.SzID7, ScKs.SzID8, ScKs.SzID9, ScKs.SzID10, ScKs.SzID11, ScKs.SzID12, ScKs.SzID13, ScKs.SzID14, ScKs.SzID15, ScKs.SzID16, ScKs.SzID17, ScKs.SzID18, ScKs.SzID19, ScKs.SzID20 FROM ScKs" & _
               " WHERE ScKS.ScKsID = " & iKsId.ToString & " AND ScKs.GrmCmp = 'KS'"
        ' Only ScKs rows tagged 'KS' for this statement are copied, so a size chart whose id
        ' happens to equal iKsId does not contribute rows.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into ksgc
        sSQL = "INSERT INTO KsGc (KsID, Type, Line, Info)" & _
               " SELECT " & iNewKsId.ToString & ", KsGc.Type, KsGc.Line, KsGc.Info" & _
               " FROM KsGc WHERE KsGc.KsId = " & iKsId.ToString & ""
        ' Copies every KsGc row onto the new statement id.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into Panref 
        sSQL = "INSERT INTO PanRef (ScKsID, GrmCmp, PanNum, PanID, FbID, FbDescr, FbStLenDescr, NumPan, Split, EquPanID, RtStruID, PanStart, GaID, RouteID) " & _
                "SELECT " & iNewKsId.ToString & ", PanRef.GrmCmp, PanRef.PanNum, PanRef.PanID, PanRef.FbID, PanRef.FbDescr, PanRef.FbStLenDescr, PanRef.NumPan, PanRef.Split, PanRef.EquPanID, PanRef.RtStruID, PanRef.PanStart, PanRef.GaID, PanRef.RouteID " & _
                "FROM PanRef WHERE PanRef.ScKsID = " & iKsId.ToString & " AND PanRef.GrmCmp = 'KS'"
        ' PanRef rows for the statement are selected by the 'KS' tag, mirroring the size chart
        ' copy.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        sSQL = "INSERT INTO KsCom (KsID, ComPos, Seq, SectNum, PanRef, SizeNum, Descr)" & _
               " SELECT " & iNewKsId.ToString & ", KsCom.ComPos, KsCom.Seq, KsCom.SectNum, KsCom.PanRef, KsCom.SizeNum, KsCom.Descr" & _
               " FROM KsCom WHERE KsCom.KsId = " & iKsId.ToString & ""
        ' Copies KsCom rows with their position, sequence, section and size numbers unchanged.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        sSQL = "INSERT INTO KsShape (KsID, PanRef, Seq, SectNum, Scl, SclSub, SclSubN, SclMix, Len1, Len2, Len3, Len4, Len5, Len6, Len7, Len8, Len9, " & _
                " Len10, Len11, Len12, Len13, Len14, Len15, Len16, Len17, Len18, Len19, Len20, Wid1, Wid2, Wid3, Wid4, Wid5, Wid6, Wid7, Wid8, Wid9, Wid10, " & _
               "Wid11, Wid12, Wid13, Wid14, Wid15, Wid16, Wid17, Wid18, Wid19, Wid20, GraWid, GraLen)" & _
               " SELECT " & iNewKsId.ToString & ", PanRef, Seq, SectNum, Scl, SclSub, SclSubN, SclMix, Len1, Len2, Len3, Len4, Len5, Len6, Len7, Len8, Len9, " & _
               " Len10, Len11, Len12, Len13, Len14, Len15, Len16, Len17, Len18, Len19, Len20, Wid1, Wid2, Wid3, Wid4, Wid5, Wid6, Wid7, Wid8, Wid9, Wid10, " & _
               "Wid11, Wid12, Wid13, Wid14, Wid15, Wid16, Wid17, Wid18, Wid19, Wid20, GraWid, GraLen" & _
               " FROM KsShape WHERE KsShape.KsId = " & iKsId.ToString & ""
        ' Only KsShape is read in this statement, so the unqualified column names resolve to it.
        ' Its twenty length and twenty width columns are copied in the same order as the INSERT
        ' column list.
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        rs.Close()

        'insert into CmpHist
        sSQL = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('KS'," & iNewKsId.ToString & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," & iUsrId.ToString & ",?,?)"
        ' Logs the copy against the new statement id under 'KS', with sOldRef trimmed as in
        ' copy_SizeChart.
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
        cmd.Parameters.AddWithValue("@Descr", "Copied from " & sOldRef.ToString.Trim)
        rs = cmd.ExecuteReader

        rs.Close()
        Return iNewKsId

    End Function
#End Region


End Module
