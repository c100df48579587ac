' Loads rows from an OleDb database into caller-supplied arrays of structures, searches those
' arrays in memory, and inserts a new GcItem. Every routine takes its options as one
' semicolon-separated sParam and, where it reads the database, an open connection cn. Loaders
' resize the caller's array with ReDim Preserve and fill it row by row, sometimes running a second
' query per row. The finders return an index or -1 boxed in an Object. struc_GcItem_LoadForGcGrp
' chains struc_GcItem_Load and struc_GcItem_iItemPos to turn a list of refs into display and data
' strings. The loaders handle empty results differently: FbYn and FbPanSz keep one blank element,
' while GcItem ends up with none.
Option Strict Off
Option Explicit On

Imports System.data.oledb
Partial Module basStrucCode

	'======================================================
	'   struc_GcGrpItem_Default - Load default.
	'   struc_Gc_LoadGroup
	' code develped from:
	' - frm_Fb4\Ur27\Ks27\Gc_Grp\frmKslPop->struc_KslPopup
	'======================================================
	Public Sub struc_GcGrpItem_Default_Load(ByVal sParam As String, ByRef strucGcGrpItem() As struc_GcGrpItem, ByRef cn As OleDbConnection)
		Dim I As Integer
		Dim sRetParam() As String
		sRetParam = Split(sParam, ";")
		' strucGc is passed ByRef to struc_Gc_LoadGroup, called with "0;DFLT_" plus the first
		' field of sParam and "_". Its upper bound afterwards sets the size of strucGcGrpItem, one
		' entry per entry of strucGc.
		Dim strucGc(0) As struc_Gc
		'--
		' strucGcGrpItem(iGcGrpPos).Default: Gc -> GcItem
		struc_Gc_LoadGroup("0;DFLT_" & sRetParam(0) & "_", strucGc, cn)
		' ReDim Preserve keeps the caller's existing entries up to the new bound, so a field not
		' written in the loop keeps its earlier value.
		ReDim Preserve strucGcGrpItem(UBound(strucGc, 1))
		For I = 0 To UBound(strucGc, 1)
			strucGcGrpItem(I).sGcId = strucGc(I).GcID.ToString
			strucGcGrpItem(I).sGcRef = strucGc(I).Ref
			strucGcGrpItem(I).sGcItemRef = sGetDefault(strucGcGrpItem(I).sGcRef, cn)
			' sGcItemId is written only for Gc entries with a non-empty MK6Info, and its lookup
			' through iGcItemID runs only when a ref exists. For other entries sGcItemId is left
			' as it was, while sGcId, sGcRef and sGcItemRef are always written.
			If strucGc(I).MK6Info <> "" Then
				If strucGcGrpItem(I).sGcRef <> "" Then
					strucGcGrpItem(I).sGcItemId = iGcItemID("", strucGc(I).GcID, strucGcGrpItem(I).sGcItemRef, cn)
				Else
					strucGcGrpItem(I).sGcItemId = ""
				End If
			End If
		Next I
	End Sub

	'=========================================================
	'   struc_FbYn_Load
	' code develped from:
	' - struc_FbYn
	' 2000Jan04
	'=========================================================
	Public Sub struc_FbYn_Load(ByVal sParam As String, ByRef strucFbYn() As struc_FbYn, ByRef cn As OleDbConnection)
		Dim cmd As OleDbCommand
		Dim da As OleDbDataAdapter
		Dim dr As OleDbDataReader
		Dim ds As DataSet
		Dim sSql As String
		Dim sRetParam() As String
		Dim sTable As String
		Dim I As Integer
		Dim Open_Stock As Boolean
		'--
		' sparam ref: FbYn;iFbId;sNext
		sRetParam = Split(sParam, ";")
		sSql = ""
		sTable = ""
		Open_Stock = False
		' Only a first field of "0" builds a query. The second field is the FbID, and CInt
		' requires it to be numeric. Rows come back ordered by YnNum.
		Select Case sRetParam(0)
			Case "0" ' FbYn
				' 2005Dec16: from sYnID to sYnNum ordering
				sTable = "FbYn"
				sSql = "SELECT * FROM FbYn WHERE FbYn.FbID = ? ORDER BY FbYn.YnNum"
		End Select

		da = New OleDbDataAdapter
		cmd = New OleDbCommand(sSql, cn)
		If sTable = "FbYn" Then
			cmd.Parameters.AddWithValue("@FbID", CInt(sRetParam(1)))
		End If
		da.SelectCommand = cmd
		' Renames the adapter's default table to sTable; the code below still reads it through
		' Tables(0).
		da.TableMappings.Add("Table", sTable)
		ds = New DataSet
		da.Fill(ds)
		da.Dispose()
		' load strucFbYn
		ReDim Preserve strucFbYn(ds.Tables(0).Rows.Count - 1)
		If ds.Tables(0).Rows.Count > 0 Then
			For I = 0 To ds.Tables(0).Rows.Count - 1
				With ds.Tables(0).Rows(I)
					strucFbYn(I).iFbID = CInt(.Item("FbID"))
					strucFbYn(I).iYnID = CInt(.Item("YnId"))
					strucFbYn(I).iYnNum = CInt(.Item("YnNum"))
					strucFbYn(I).iEnds = CInt(.Item("Ends"))
					strucFbYn(I).rPct = CDbl(.Item("Pct"))
					' Each FbYn row runs its own query on Yn by YnId, built from the row value. If
					' several Yn rows matched, the last one read would win. No match leaves both
					' strings empty.
					sSql = "SELECT Yn.Ref, Yn.Descr FROM Yn WHERE Yn.YnID = " & .Item("YnId").ToString
					cmd = New OleDbCommand(sSql, cn)
					dr = cmd.ExecuteReader
					' Open_Stock records that dr was assigned, so the Close after the loop runs
					' only when a reader exists.
					Open_Stock = True
					If dr.HasRows Then
						Do While dr.Read
							strucFbYn(I).sYnRef = dr.Item(0).ToString.Trim
							strucFbYn(I).sYnDescr = dr.Item(1).ToString.Trim
						Loop
					Else
						strucFbYn(I).sYnRef = ""
						strucFbYn(I).sYnDescr = ""
					End If
					dr.Close()
				End With	' ds.Tables(0).Rows
			Next I
		Else
			ReDim Preserve strucFbYn(0)
			strucFbYn(0).iFbID = 0
			strucFbYn(0).iYnID = 0
			strucFbYn(0).iYnNum = 0
			strucFbYn(0).iEnds = 0
			strucFbYn(0).rPct = 0
			strucFbYn(0).sYnRef = ""
			strucFbYn(0).sYnDescr = ""
		End If
		If Open_Stock Then
			dr.Close()
		End If
		ds.Dispose()
	End Sub

	'=========================================================
	'   struc_FbPanSz_Load
	' code develped from:
	' - struc_FbPanSz
	' 2005Jul23: fork from struc_Fb_Load;frmFbYnPanSz->Form_Load
	'=========================================================
	Public Sub struc_FbPanSz_Load(ByVal sParam As String, ByRef strucFbPanSz() As struc_FbPanSz, ByRef cn As OleDbConnection)
		Dim cmd As OleDbCommand
		Dim da As OleDbDataAdapter
		Dim ds As DataSet
		Dim I As Integer
		Dim sSql As String
		Dim sRetParam() As String
		'--
		' sparam ref: FbId
		sRetParam = Split(sParam, ";")
		sSql = ""
		sSql = "SELECT * FROM FbPanSz WHERE FbPanSz.FbID = ?"

		da = New OleDbDataAdapter
		cmd = New OleDbCommand(sSql, cn)
		cmd.Parameters.AddWithValue("@FbID", CInt(sRetParam(0)))
		da.SelectCommand = cmd
		da.TableMappings.Add("Table", "FbPanSz")
		ds = New DataSet
		da.Fill(ds)
		da.Dispose()
		' load strucFbPanSz
		If ds.Tables(0).Rows.Count = 0 Then
			ReDim Preserve strucFbPanSz(0)
			strucFbPanSz(0).iFbId = 0
			strucFbPanSz(0).sPan = ""
			strucFbPanSz(0).sFbSz = ""
			strucFbPanSz(0).sYnLen = ""
		Else
			ReDim Preserve strucFbPanSz(ds.Tables(0).Rows.Count - 1)
			For	I = 0 To ds.Tables(0).Rows.Count - 1
				With ds.Tables(0).Rows(I)
					strucFbPanSz(I).iFbId = CInt(.Item("FbID"))
					strucFbPanSz(I).sPan = CType(.Item("Pan"), String)
					strucFbPanSz(I).sFbSz = CType(.Item("FbSz"), String)
					strucFbPanSz(I).sYnLen = CType(.Item("YnLen"), String)
				End With	' ds.Tables(0).Rows
			Next I
		End If
		ds.Dispose()
	End Sub

	'========================================================
	' struc_FbPanSz_iItemPos
	' code develped from:
	' 2005Jul23
	'========================================================
	Public Function struc_FbPanSz_iItemPos _
		(ByVal sParam As String _
		, ByRef strucFbPanSz() As struc_FbPanSz) As Object
		' The result is an Object holding either an Integer index or -1.
		Dim iReturn As Object
		Dim sRetParam() As String
		Dim iPosReturn As Integer
		Dim I As Integer
		'------------------
		' struc_FbPanSz_iItemPos("sPan;GwTri", strucFbPanSz)
		'------------------
		iReturn = -1
		sRetParam = Split(sParam, ";")
		iPosReturn = -1
		' The loop does not stop at a match, so with duplicates the last matching index wins. For
		' example, sPan values A, B, A searched for A return 2. A key other than "sPan" matches
		' nothing, giving -1.
		For I = 0 To UBound(strucFbPanSz, 1)
			Select Case sRetParam(0)
				Case "sPan" ' ref
					If strucFbPanSz(I).sPan.ToString = sRetParam(1) Then
						iPosReturn = I
					End If
			End Select
		Next I
		If iPosReturn >= 0 Then
			iReturn = iPosReturn
		End If
		struc_FbPanSz_iItemPos = iReturn
	End Function

	'=========================================================================================
	'   struc_KsPrtPanRoute_Clear - basFrmTran struc_KsPrtPanRoute_Clear: 
	' code develped from:
	' - basFrmTran->frm_Fb*->Create_KsPrt[.sCae]
	' - frmKsPrtPanRoute->Form_Load
	' 2005Jul20
	'=========================================================================================
	Public Sub struc_KsPrtPanRoute_Clear _
		(ByRef strucSysPanRoute() As struc_GcItem _
		, ByRef strucKsPrtUnitArea() As struc_GcItem _
		, ByRef strucKsPrtPanRoute() As struc_KsPrtPanRoute _
		, ByRef cn As OleDbConnection)
		Dim I, J, K As Integer
		Dim iAreaGcID() As Integer
		'--
		ReDim iAreaGcID(UBound(strucKsPrtUnitArea, 1) + 1)
		' The outer loop runs UBound(route)+2 times and the inner loop UBound(area)+1 times, and
		' this bound gives exactly that many entries. For example, 2 routes and 3 areas give bound
		' 2*3+2 = 8, which is 9 entries in 3 blocks of 3. An entry's position is K =
		' (I+1)*(areas)+J.
		ReDim Preserve strucKsPrtPanRoute((UBound(strucSysPanRoute, 1) + 1) * (UBound(strucKsPrtUnitArea, 1) + 1) + UBound(strucKsPrtUnitArea, 1))
		K = -1
		' I = -1 adds a leading block with route "0" and iPanRoute -1 ahead of the real routes. It
		' must run first because it is where iAreaGcID(J) is filled through get_iGcID; later
		' blocks reuse those IDs without new lookups.
		For I = -1 To UBound(strucSysPanRoute, 1)
			For J = 0 To UBound(strucKsPrtUnitArea, 1)
				K += 1
				' Every entry is reset first, so sRef stays "" and iRefPos stays -1 everywhere;
				' only the route, area and Gc fields are filled afterwards.
				strucKsPrtPanRoute(K).sPanRoute = ""
				strucKsPrtPanRoute(K).iPanRoute = 0
				strucKsPrtPanRoute(K).sPanArea = ""
				strucKsPrtPanRoute(K).iPanArea = 0
				strucKsPrtPanRoute(K).sGcRef = ""
				strucKsPrtPanRoute(K).iGcID = -1
				strucKsPrtPanRoute(K).sRef = ""
				strucKsPrtPanRoute(K).iRefPos = -1
				If I = -1 Then
					strucKsPrtPanRoute(K).sPanRoute = "0"
					strucKsPrtPanRoute(K).iPanRoute = -1
					iAreaGcID(J) = get_iGcID(strucKsPrtUnitArea(J).sMK6Info, cn)
				Else
					strucKsPrtPanRoute(K).sPanRoute = strucSysPanRoute(I).sRef
					strucKsPrtPanRoute(K).iPanRoute = I
				End If
				strucKsPrtPanRoute(K).iPanArea = J
				strucKsPrtPanRoute(K).sPanArea = strucKsPrtUnitArea(J).sRef
				strucKsPrtPanRoute(K).sGcRef = strucKsPrtUnitArea(J).sMK6Info
				strucKsPrtPanRoute(K).iGcID = iAreaGcID(J)
			Next J
		Next I
	End Sub

	'====================================================
	'    struc_GcItem_iItemPos
	' code develped from:
	' - struc_GcItem_iItemPos
	' - struc_SysKsSclFash_iItemPos
	' - struc_SysKsSclTyp_iItemPos
	' 2003Feb14
	'====================================================
	Public Function struc_GcItem_iItemPos(ByVal sParam As String, ByRef strucGcItem() As struc_GcItem) As Object
		Dim iReturn As Object
		Dim sRetParam() As String
		Dim iPosReturn As Integer
		Dim iPosReturn2 As Integer
		Dim I As Integer
		Dim iReturnRef As Integer
		'------------------
		' struc_GcItem_iItemPos("sRef;" & sRetParam(I), strucGcItem)
		' struc_GcItem_iItemPos("sDescr;" & Trim(txtLocate.Text), strucGcItem)
		' if same Int, iPos1 returned
		'------------------
		iReturn = -1
		' sParam is key;value1;value2. The iGcItemID test below uses And, which evaluates both
		' sides, so sParam needs at least two semicolons in every mode.
		sRetParam = Split(sParam, ";")
		If sRetParam(0) = "iGcItemID" And sRetParam(2) = "" Then
			' An empty second value in iGcItemID mode becomes "0", so an item with ID 0 serves as
			' the fallback match.
			sRetParam(2) = "0"
		End If
		'--
		iPosReturn = -1
		iPosReturn2 = -1
		iReturnRef = 0
		' Both values are checked on every element without stopping, so each position is the last
		' match found.
		For I = 0 To UBound(strucGcItem, 1)
			' if same Int, iPos1 returned
			Select Case sRetParam(0)
				Case "iGcItemID", "iGcItemId" ' int int
					If strucGcItem(I).iGcItemID.ToString = sRetParam(1) Then iPosReturn = I
					If strucGcItem(I).iGcItemID.ToString = sRetParam(2) Then iPosReturn2 = I
				Case "sRef" ' ref ref
					If strucGcItem(I).sRef = sRetParam(1) Then iPosReturn = I
					If strucGcItem(I).sRef = sRetParam(2) Then iPosReturn2 = I
				Case "sDescr" ' descr descr
					If strucGcItem(I).sDescr = sRetParam(1) Then iPosReturn = I
					If strucGcItem(I).sDescr = sRetParam(2) Then iPosReturn2 = I
				Case "sMK6Info" ' sMK6Info sMK6Info
					If strucGcItem(I).sMK6Info = sRetParam(1) Then iPosReturn = I
					If strucGcItem(I).sMK6Info = sRetParam(2) Then iPosReturn2 = I
				' This mode ignores the values and returns the index of the largest sRef above 0,
				' and every sRef must convert with CInt. For example, refs 3, 7, 5 return 1, and
				' refs that are all 0 or negative return -1.
				Case "sRef_IntLastNumber" ' ref ref
					If CInt(strucGcItem(I).sRef) > iReturnRef Then
						iReturnRef = CInt(strucGcItem(I).sRef)
						iPosReturn = I
					End If
			End Select
		Next I
		' A value1 match takes precedence, because it is assigned after the value2 match. Callers
		' passing "sRef;X;" get X's index; if X is absent they get the index of an item whose sRef
		' is empty; otherwise -1.
		If iPosReturn2 >= 0 Then
			iReturn = iPosReturn2
		End If
		If iPosReturn >= 0 Then
			iReturn = iPosReturn
		End If
		struc_GcItem_iItemPos = iReturn
	End Function

	'====================================================
	'   struc_GcItem_iSave
	' code develped from:
	' - struc_SysKsSclTyp_iSave
	' - frm_Fb16\ClipClasp\SclTyp\...
	' 2002dec23
	'====================================================
	Public Function struc_GcItem_iSave _
		(ByVal sParam As String _
		, ByRef strucGcItem() As struc_GcItem _
		, ByRef cn As OleDbConnection) As Integer
		Dim iReturn As Integer
		Dim cmd As OleDbCommand
		Dim dr As OleDbDataReader
		Dim iGcID As Integer
		Dim sMK6Info As String
		Dim sRetParam() As String
		Dim sSql As String
		'----------------
		' First use strucGcItem.sRef locate if Ref exist, if not
		'   ins with GcId from gc.Ref
		iReturn = -1
		' sParam is GcRef;GcID. A non-blank first field is looked up in Gc.Ref; otherwise the
		' second field is taken as the GcID. An unknown Ref leaves iGcID at 0, and the insert
		' still runs under GcID 0.
		sRetParam = Split(sParam, ";")
		sMK6Info = ""
		iGcID = 0
		If sRetParam(0).ToString.Trim <> "" Then
			' GcItem with GcID from gc.Ref
			sSql = "SELECT Gc.GcID, Gc.MK6Info FROM Gc WHERE Gc.Ref = ?"
			cmd = New OleDbCommand(sSql, cn)
			cmd.Parameters.AddWithValue("@Ref", sRetParam(0).ToString.Trim)
			dr = cmd.ExecuteReader
			If dr.HasRows Then
				Do While dr.Read
					iGcID = CInt(dr.Item(0))
					sMK6Info = dr.Item(1).ToString
				Loop
			Else
			End If
			dr.Close()
		Else
			iGcID = CInt(sRetParam(1).ToString.Trim)
		End If
		' Only element 0 of strucGcItem is inserted. GcID, UsrID, Lng and the current time go into
		' the SQL text, and the other four values are ? placeholders.
		sSql = "INSERT INTO GcItem (GcId, Ref, Act, UpdTime, UsrID, " _
			& "Descr, MK6Info, Lng" _
			& ") VALUES (" _
			& iGcID.ToString _
			& ", ?" _
			& ", ?" _
			& ", '" & Format(Now(), "yyyy/MM/dd HH:mm:ss") _
			& "', " & strucGcItem(0).iUsrID.ToString _
			& ", ?" _
			& ", ?" _
			& ", " & strucGcItem(0).iLng.ToString _
			& ")"
		cmd = New OleDbCommand(sSql, cn)
		' OleDb matches ? placeholders by position, not by name, so these calls must stay in the
		' statement's order: Ref, Act, Descr, MK6Info.
		cmd.Parameters.AddWithValue("@Ref", strucGcItem(0).sRef)
		cmd.Parameters.AddWithValue("@Act", strucGcItem(0).sAct)
		cmd.Parameters.AddWithValue("@Descr", strucGcItem(0).sDescr)
		cmd.Parameters.AddWithValue("@MK6Info", strucGcItem(0).sMK6Info)
		'  execute the SQL command
		dr = cmd.ExecuteReader
		dr.Close()
		' locate the GcItem_ID
		sSql = "SELECT GcItem.GcItemID" _
			& " FROM GcItem" _
			& " WHERE GcItem.GcID = " & iGcID.ToString _
			& " AND GcItem.Ref = ?"
		cmd = New OleDbCommand(sSql, cn)
		cmd.Parameters.AddWithValue("@Ref", strucGcItem(0).sRef)
		dr = cmd.ExecuteReader
		If dr.HasRows Then
			Do While dr.Read
				iReturn = CInt(dr.Item(0))
			Loop
		Else
		End If
		dr.Close()
		struc_GcItem_iSave = iReturn
	End Function

	'=======================================================
	'  struc_GcItem_LoadForGcGrp
	' code develped from:
	' - struc_GcItem_LoadForGcGrp
	' 2002nov14
	'=======================================================
	Public Sub struc_GcItem_LoadForGcGrp _
		(ByVal sRefList As String _
		, ByVal sGcRef As String _
		, ByRef sDisplay As String _
		, ByRef sFullData As String _
		, ByRef cn As OleDbConnection)
		Dim iLoop1, iIndex As Integer
		Dim sRefs() As String
		Dim strucGcItem(0) As struc_GcItem
		sDisplay = ""
		sFullData = ""
		If sRefList = "" Then
			' no data
		Else
			' Loads every item of the Gc whose Ref is sGcRef. The third field "MK6Info" orders
			' them by MK6Info and, since it is not "Ref", skips the TypeInf check.
			struc_GcItem_Load(sGcRef & ";;MK6Info", strucGcItem, cn)
			' Each ref adds an ID;Ref pair to sFullData and its description to sDisplay. For
			' example, with "A;B", where A is ID 5 with Descr Red and B is missing, the result is
			' sDisplay "Red;" and sFullData "5;A;;".
			sRefs = Split(sRefList, ";")
			For iLoop1 = 0 To UBound(sRefs, 1)
				If sRefs(iLoop1) = "" Then
					If sFullData = "" Then
						sFullData = sFullData & ";"
					Else
						sDisplay = sDisplay & ";"
						sFullData = sFullData & ";;"
					End If
				Else
					' Separators depend on sDisplay, not sFullData, so refs that come before the
					' first one found add no separator for the next entry.
					If sDisplay <> "" Then
						sDisplay = sDisplay & ";"
						sFullData = sFullData & ";"
					End If
					' The trailing ";" gives an empty second value, so when the ref is absent, an
					' item with an empty sRef is returned if one exists.
					iIndex = struc_GcItem_iItemPos("sRef;" & sRefs(iLoop1) & ";", strucGcItem)
					If iIndex = -1 Then
						sFullData = sFullData & ";"
					Else
						sDisplay = sDisplay & strucGcItem(iIndex).sDescr
						sFullData = sFullData & strucGcItem(iIndex).iGcItemID.ToString & ";" & strucGcItem(iIndex).sRef
					End If
				End If
			Next iLoop1
		End If
	End Sub

	'=======================================================
	'  struc_GcItem_LoadForGcGrpPassedStruc
	' code develped from:
	' - struc_GcItem_LoadForGcGrp
	' 2003Apr24: PassedStruc
	'=======================================================
	Public Sub struc_GcItem_LoadForGcGrpPassedStruc _
		(ByVal sRefList As String _
		, ByRef sDisplay As String _
		, ByRef sFullData As String _
		, ByRef strucGcItem() As struc_GcItem)
		' Gives the same output as struc_GcItem_LoadForGcGrp but searches the passed array instead
		' of loading one. A leading empty ref is tested on sFullData, as there.
		Dim iLoop1, iIndex As Integer
		Dim sRefs() As String
		sDisplay = ""
		sFullData = ""
		If sRefList = "" Then
			' no data
		Else
			' strucGcItem is only read here, so the caller's order and contents decide which index
			' a duplicate ref resolves to.
			sRefs = Split(sRefList, ";")
			For iLoop1 = 0 To UBound(sRefs, 1)
				If sRefs(iLoop1) = "" Then
					If sFullData = "" Then
						sFullData = sFullData & ";"
					Else
						sDisplay = sDisplay & ";"
						sFullData = sFullData & ";;"
					End If
				Else
					If sDisplay <> "" Then
						sDisplay = sDisplay & ";"
						sFullData = sFullData & ";"
					End If
					iIndex = struc_GcItem_iItemPos("sRef;" & sRefs(iLoop1) & ";", strucGcItem)
					If iIndex = -1 Then
						sFullData = sFullData & ";"
					Else
						sDisplay = sDisplay & strucGcItem(iIndex).sDescr
						sFullData = sFullData & strucGcItem(iIndex).iGcItemID.ToString & ";" & strucGcItem(iIndex).sRef
					End If
				End If
			Next iLoop1
		End If
	End Sub

	'=========================================================
	'   struc_GcItem_Load
	' code develped from:
	' - struc_GcItem_ref
	' - struc_SysKsSupClass
	' - struc_SysKsSupGrp
	' - struc_SysKsSclTyp
	' - struc_SysKsSclFash
	' 2001Jan29 changed from sDescr to sRef
	' 2002Nov13 GcItemId -> TypeInf
	' Sparam: 'GCITEMID' or Gc.Ref;Gc.GcId;sRef/sDescr
	'=========================================================
	Public Sub struc_GcItem_Load(ByVal sParam As String, ByRef strucGcItem() As struc_GcItem, ByRef cn As OleDbConnection)
		Dim cmd As OleDbCommand
		Dim da As OleDbDataAdapter
		Dim ds As DataSet
		Dim sSql As String
		Dim sRetParam() As String
		Dim I As Integer
		Dim iGcId As Integer
		Dim sMK6Info As String
		Dim drYn As OleDbDataReader
		Dim Open_Yn As Boolean
		Dim sSysKsSclMixFash_Mix As String
		Dim sSysKsSclMixFash_Before As String
		Dim sSysKsSclMixFash_After As String
		Dim sSysKsSclMixFash_Even As String
		Dim sSysKsSclMixFash_Odd As String
		'--
		' sparam ref: sRef, sDescr
		' sparam ref: "GCITEMID"
		sRetParam = Split(sParam, ";")
		sSysKsSclMixFash_Mix = ""
		sSysKsSclMixFash_Before = ""
		sSysKsSclMixFash_After = ""
		sSysKsSclMixFash_Even = ""
		sSysKsSclMixFash_Odd = ""
		da = New OleDbDataAdapter
		sSql = ""
		sMK6Info = ""
		iGcId = 0
		Open_Yn = True
		'--------------------
		'  Retrieve the iGCID:by sRetParam(0) Gc.Ref into sMK6Info
		'--------------------
		If sRetParam(0).ToString.Trim <> "" And sRetParam(0).ToString.Trim <> "GCITEMID" Then
			' GcItem with GcID from gc.Ref
			sSql = "SELECT Gc.GcID, Gc.MK6Info FROM Gc" & " WHERE Gc.Ref = ?"
			cmd = New OleDbCommand(sSql, cn)
			cmd.Parameters.AddWithValue("@Ref", sRetParam(0).ToString.Trim)
			Dim drGc As OleDbDataReader = cmd.ExecuteReader
			' An unknown Ref leaves iGcId at 0, so the item query then selects GcItem rows with
			' GcID 0.
			If drGc.HasRows Then
				Do While drGc.Read
					iGcId = CInt(drGc.Item(0))
					sMK6Info = drGc.Item(1).ToString
				Loop
			Else
			End If
			drGc.Close()
		Else
			' GcItemID = Trim(sRetparam(1))
			iGcId = CInt(sRetParam(1).ToString.Trim)
		End If
		' Gc.TypeInf is checked only when ordering by Ref. A value of 1 clears Open_Yn, and the
		' ORDER BY then uses the expression (GcItem.Ref+0) instead of the column. NULL or any
		' other value keeps the plain column ordering.
		If sRetParam(2) = "Ref" Then
			' Get the Yn/Ln
			sSql = "SELECT Gc.TypeInf FROM Gc WHERE Gc.GcID = " & iGcId.ToString.Trim
			cmd = New OleDbCommand(sSql, cn)
			drYn = cmd.ExecuteReader
			Do While drYn.Read
				If IsDBNull(drYn.Item(0)) Then
					Open_Yn = True
				Else
					If drYn.Item(0) = 1 Then
						Open_Yn = False
					End If
				End If
			Loop
			drYn.Close()
		End If
		'--------------------
		'  Retrieve the GcItems
		'--------------------
		If sRetParam(0).ToString.Trim = "GCITEMID" Then
			' GCITEMID mode selects by GcItemID and adds no ORDER BY.
			sSql = "SELECT GcItem.GcItemID, GcItem.Ref, GcItem.Descr, GcItem.Act," & " GcItem.MK6Info, GcItem.Lng, GcItem.UsrID" & " FROM GcItem" & " WHERE GcItem.GcItemID = " & iGcId.ToString
		Else
			sSql = "SELECT GcItem.GcItemID, GcItem.Ref, GcItem.Descr, GcItem.Act," & " GcItem.MK6Info, GcItem.Lng, GcItem.UsrID" & " FROM GcItem" & " WHERE GcItem.GcID = " & iGcId.ToString
			If Open_Yn Then
				' The third field is appended as a GcItem column name, so it must name a column
				' such as Ref or MK6Info.
				sSql = sSql & " ORDER BY GcItem." & sRetParam(2).ToString.Trim
			Else
				sSql = sSql & " ORDER BY (GcItem." & sRetParam(2).ToString.Trim & "+0)"
			End If
		End If
		' For Gc.Ref SYS_KS_SCLMIXFASH only, five texts are fetched once through lngReturnTxt
		' before the rows are read, so each row needs no extra lookup.
		If sRetParam(0) = "SYS_KS_SCLMIXFASH" Then
			sSysKsSclMixFash_Mix = lngReturnTxt(My.Settings.Lng, 655, cn)
			sSysKsSclMixFash_Before = lngReturnTxt(My.Settings.Lng, 656, cn)
			sSysKsSclMixFash_After = lngReturnTxt(My.Settings.Lng, 657, cn)
			sSysKsSclMixFash_Even = lngReturnTxt(My.Settings.Lng, 658, cn)
			sSysKsSclMixFash_Odd = lngReturnTxt(My.Settings.Lng, 659, cn)
		End If
		cmd = New OleDbCommand(sSql, cn)
		da.SelectCommand = cmd
		da.TableMappings.Add("Table", "GcItem")
		ds = New DataSet
		da.Fill(ds)
		da.Dispose()
		' load strucGcItem
		ReDim Preserve strucGcItem(ds.Tables(0).Rows.Count - 1)
		For I = 0 To ds.Tables(0).Rows.Count - 1
			strucGcItem(I).iGcItemID = CInt(ds.Tables(0).Rows(I).Item("GcItemID"))
			strucGcItem(I).sRef = ds.Tables(0).Rows(I).Item("Ref").ToString.Trim
			strucGcItem(I).sDescr = ds.Tables(0).Rows(I).Item("Descr").ToString.Trim
			strucGcItem(I).sAct = ds.Tables(0).Rows(I).Item("Act").ToString.Trim
			strucGcItem(I).sMK6Info = ds.Tables(0).Rows(I).Item("MK6Info").ToString.Trim
			' UsrID and Lng may be NULL. ToString turns NULL into "", which becomes 0.
			If ds.Tables(0).Rows(I).Item("UsrID").ToString.Trim = "" Then
				strucGcItem(I).iUsrID = 0
			Else
				strucGcItem(I).iUsrID = CInt(ds.Tables(0).Rows(I).Item("UsrID").ToString.Trim)
			End If
			If ds.Tables(0).Rows(I).Item("Lng").ToString.Trim = "" Then
				strucGcItem(I).iLng = 0
			Else
				strucGcItem(I).iLng = CInt(ds.Tables(0).Rows(I).Item("Lng").ToString.Trim)
			End If
			' A positive Lng replaces Descr with that text in My.Settings.Lng. Otherwise, for
			' SYS_KS_SCLMIXFASH, the words Mix, Before, After, Even and Odd are replaced in that
			' order and case-sensitively, so a replacement that contains a later word is replaced
			' again.
			If strucGcItem(I).iLng > 0 Then
				strucGcItem(I).sDescr = lngReturnTxt(My.Settings.Lng, strucGcItem(I).iLng, cn)
			ElseIf sRetParam(0) = "SYS_KS_SCLMIXFASH" Then
				strucGcItem(I).sDescr = strucGcItem(I).sDescr.Replace("Mix", sSysKsSclMixFash_Mix)
				strucGcItem(I).sDescr = strucGcItem(I).sDescr.Replace("Before", sSysKsSclMixFash_Before)
				strucGcItem(I).sDescr = strucGcItem(I).sDescr.Replace("After", sSysKsSclMixFash_After)
				strucGcItem(I).sDescr = strucGcItem(I).sDescr.Replace("Even", sSysKsSclMixFash_Even)
				strucGcItem(I).sDescr = strucGcItem(I).sDescr.Replace("Odd", sSysKsSclMixFash_Odd)
			End If
		Next I
		ds.Dispose()
	End Sub
End Module
