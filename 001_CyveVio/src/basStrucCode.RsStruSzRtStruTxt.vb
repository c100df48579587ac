' Keeps three kinds of in-memory record arrays (struc_RsStru parents with their struc_RsStruSz and
' struc_RsCom children, and struc_RtStruTxt rows) and moves RtStruTxt rows between the array and
' an OleDb database. Arrays are passed ByRef and resized in place with ReDim Preserve, and a lone
' element whose key is -1 stands for an empty list instead of a zero-length array. Children point
' at their parent through iPos, which the delete routine renumbers so it always equals the
' parent's array index. Save inserts a stub row when needed, reads back its generated id, then
' updates every column and may log to CmpHist; Load refills the array from a query chosen by a
' code prefix.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb

Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1SuperTooltip
Partial Module basStrucCode
   '********************************************
#Region "struc_RsStru Functions"
   ''' <summary>
   ''' Removes the parent at iDelPos by shifting later rows down and shrinking the array, then
   ''' deletes every detail and comment row that pointed at it, and finally renumbers iPos on
   ''' parents and children so each iPos again equals the parent's new index.
   ''' </summary>
   Public Sub struc_RsStru_Delete(ByVal iDelPos As Integer, ByRef strucRsStru() As struc_RsStru, _
                                         ByRef strucRsStruDtl() As struc_RsStruSz, _
                                         ByRef strucRsCom() As struc_RsCom)
      Dim i As Integer, d As Integer
      Dim iArray As Integer, iPos As Integer
      Dim bGood As Boolean

      ' The deleted parent's iPos must be read before the shift overwrites this slot, because the
      ' child loops below match on it.
      iPos = strucRsStru(iDelPos).iPos
      For i = iDelPos To UBound(strucRsStru) - 1
         strucRsStru(i) = strucRsStru(i + 1)
      Next i
      ReDim Preserve strucRsStru(UBound(strucRsStru) - 1)

      ' Each removal shrinks the array under the For loop, so the loop exits after one removal and
      ' the scan restarts; the Do ends on a pass with no removal. Example: detail iPos values
      ' [2,2,3] with iPos 2 gives [2,3], then [3], then a clean pass.
      Do
         bGood = True
         For i = 0 To UBound(strucRsStruDtl)
            If strucRsStruDtl(i).iPos = iPos Then
               ' The last remaining element is blanked instead of removed, so the array keeps one
               ' slot; ClearAndSize sets its iPos to -1, so it no longer matches on the next
               ' check.
               If i = 0 And UBound(strucRsStruDtl) = 0 Then
                  Call struc_strucRsStruSz_ClearAndSize(1, False, strucRsStruDtl)
                  bGood = True
               Else
                  For d = i To UBound(strucRsStruDtl) - 1
                     strucRsStruDtl(d) = strucRsStruDtl(d + 1)
                  Next d
                  ReDim Preserve strucRsStruDtl(UBound(strucRsStruDtl) - 1)
                  bGood = False
                  Exit For
               End If
            End If
         Next i
         ' A single element left over that does not belong to the deleted parent ends the scan.
         If UBound(strucRsStruDtl) = 0 And strucRsStruDtl(0).iPos <> iPos Then bGood = True
      Loop Until bGood = True

      Do
         bGood = True
         For i = 0 To UBound(strucRsCom)
            If strucRsCom(i).iPos = iPos Then
               ' A lone matching comment is emptied in place rather than removed, and bGood stays
               ' True, so this pass ends the loop.
               If i = 0 And UBound(strucRsCom) = 0 Then
                  strucRsCom(0).sDescr = ""
                  Call struc_RsCom_AddBlankRow(strucRsCom)
               Else
                  For d = i To UBound(strucRsCom) - 1
                     strucRsCom(d) = strucRsCom(d + 1)
                  Next d
                  ReDim Preserve strucRsCom(UBound(strucRsCom) - 1)
                  bGood = False
                  Exit For
               End If
            End If
         Next i
         ' Once only one comment remains, the loop stops whether or not that comment matched.
         If UBound(strucRsCom) = 0 Then bGood = True
      Loop Until bGood = True

      ' bFlag marks children already given their new index, so a child moved to a new iPos is not
      ' matched again by a later parent in the renumbering pass.
      For i = 0 To UBound(strucRsStruDtl)
         strucRsStruDtl(i).bFlag = False
      Next i
      For i = 0 To UBound(strucRsCom)
         strucRsCom(i).bFlag = False
      Next i
      For iArray = 0 To UBound(strucRsStru)
         For d = 0 To UBound(strucRsStruDtl)
            If strucRsStru(iArray).iPos = strucRsStruDtl(d).iPos And Not strucRsStruDtl(d).bFlag Then
               strucRsStruDtl(d).iPos = iArray
               strucRsStruDtl(d).bFlag = True
            End If
         Next d
         For i = 0 To UBound(strucRsCom)
            If strucRsStru(iArray).iPos = strucRsCom(i).iPos And Not strucRsCom(i).bFlag Then
               strucRsCom(i).iPos = iArray
               strucRsCom(i).bFlag = True
            End If
         Next i
         ' The parent's iPos is overwritten only after both child arrays have been matched against
         ' its old value.
         strucRsStru(iArray).iPos = iArray
      Next iArray
   End Sub
#End Region
   '********************************************
#Region "struc_strucRsStruSz Functions"
   ''' <summary>
   ''' Removes the size row keyed by iPos and iSzId; if no row matches, nothing changes. If it is
   ''' the only row, it is blanked with ClearAndSize so the array keeps one slot.
   ''' </summary>
   Public Sub struc_strucRsStruSz_Delete(ByVal iPos As Integer, ByVal iSzId As Integer, _
                                         ByRef strucRsStruSz() As struc_RsStruSz)
      Dim iItem As Integer, i As Integer

      iItem = struc_strucRsStruSz_iItemPos("iPos_iSzId;" & iPos.ToString & ";" & _
                                           iSzId.ToString, _
                                           strucRsStruSz)

      If iItem <> -1 Then
         If UBound(strucRsStruSz) = 0 Then
            Call struc_strucRsStruSz_ClearAndSize(1, True, strucRsStruSz)
         Else
            For i = iItem To UBound(strucRsStruSz) - 1
               strucRsStruSz(i) = strucRsStruSz(i + 1)
            Next i
            ReDim Preserve strucRsStruSz(UBound(strucRsStruSz) - 1)
         End If
      End If
   End Sub
   ''' <summary>
   ''' sParam is "iPos;iSzId;sStrucStyGlobal;iRtStruId", for example "3;12;ABC;7", and those four
   ''' values are written to a new or existing slot.
   ''' </summary>
   Public Sub struc_strucRsStruSz_AddUpdateItem(ByVal sParam As String, _
                                                ByRef strucRsStruSz() As struc_RsStruSz)
      '(1) Check to see if iPos/iSzId exists in array.
      '(2) If not, then size and use next array col 
      '(3) add record
      'Else update record, dont add new cell
      Dim sVar() As String, iItemPos As Integer

      sVar = Split(sParam, ";", , CompareMethod.Binary)
      ' Exactly four fields are required; otherwise a message is shown and the array is left
      ' untouched.
      If UBound(sVar) <> 3 Then
         MsgBox("struc_strucRsStruSz_AddItem - not enough data passed")
         Exit Sub
      End If

      ' A single blank slot (iPos -1) is reused as the first real row instead of appending after
      ' it.
      If UBound(strucRsStruSz) = 0 And strucRsStruSz(0).iPos = -1 Then
         iItemPos = 0
      Else
         iItemPos = struc_strucRsStruSz_iItemPos("iPos_iSzId;" & sVar(0) & ";" & sVar(1), strucRsStruSz)
         ' No row with this iPos and iSzId exists, so the array grows by one and the new top slot
         ' is filled.
         If iItemPos = -1 Then
            ReDim Preserve strucRsStruSz(UBound(strucRsStruSz) + 1)
            iItemPos = UBound(strucRsStruSz)
         End If
      End If

      ' The string parts are compared to the stored fields through implicit conversion. When all
      ' four already match, nothing is written, so sVerbSect, sKnitSys and sTxtExtra keep their
      ' values; any difference rewrites the keys and clears those three text fields.
      If strucRsStruSz(iItemPos).iPos = sVar(0) And _
         strucRsStruSz(iItemPos).iSzId = sVar(1) And _
         strucRsStruSz(iItemPos).sStrucStyGlobal = sVar(2) And _
         strucRsStruSz(iItemPos).iRtStruId = sVar(3) Then
      Else
         strucRsStruSz(iItemPos).iPos = sVar(0)
         strucRsStruSz(iItemPos).iSzId = sVar(1)
         strucRsStruSz(iItemPos).sStrucStyGlobal = sVar(2)
         strucRsStruSz(iItemPos).iRtStruId = sVar(3)
         strucRsStruSz(iItemPos).sVerbSect = ""
         strucRsStruSz(iItemPos).sKnitSys = ""
         strucRsStruSz(iItemPos).sTxtExtra = ""
      End If
   End Sub
   ''' <summary>
   ''' Mode "iPos_iSzId;iPos;iSzId" returns the index of the first matching row, or -1. Mode
   ''' "iPos_CountPerSize;iPos" returns a count instead of an index.
   ''' </summary>
   Public Function struc_strucRsStruSz_iItemPos(ByVal sParam As String, _
                                  ByRef strucRsStruSz() As struc_RsStruSz) As Integer
      Dim i As Integer, sVar() As String

      struc_strucRsStruSz_iItemPos = -1
      ' A single element whose iSzId still has its default value, as ClearAndSize leaves it, is
      ' treated as an empty array, and the result is -1.
      If strucRsStruSz(0).iSzId = Nothing And UBound(strucRsStruSz) = 0 Then Exit Function
      'sParam is identifiesr for what column we are searching on
      'Can be "iPos_iSzId;iPos;iSzId" or "iPos_CountPerSize;iPos"
      'so following sParam checks
      sVar = Split(sParam, ";")
      For i = 0 To UBound(strucRsStruSz)
         Select Case sVar(0)
            Case "iPos_iSzId"
               If strucRsStruSz(i).iPos.ToString = sVar(1) And _
                  strucRsStruSz(i).iSzId.ToString = sVar(2) Then
                  struc_strucRsStruSz_iItemPos = i
                  Exit For
               End If
            ' Counts the rows with this iPos whose iSzId is not -1. Example: rows for iPos 2 with
            ' iSzId 5 and 6 give 2; no such rows leave -1, not 0.
            Case "iPos_CountPerSize"
               If strucRsStruSz(i).iPos.ToString = sVar(1) And _
                  strucRsStruSz(i).iSzId.ToString <> "-1" Then
                  If struc_strucRsStruSz_iItemPos = -1 Then
                     struc_strucRsStruSz_iItemPos = 1
                  Else
                     struc_strucRsStruSz_iItemPos = struc_strucRsStruSz_iItemPos + 1
                  End If
               End If
         End Select
      Next i
   End Function
   ''' <summary>
   ''' Resizes the array to iSize elements, keeping existing data, then resets either every element
   ''' or only the top one to blank values (iPos -1, numeric fields 0, text fields empty).
   ''' </summary>
   Public Sub struc_strucRsStruSz_ClearAndSize(ByVal iSize As Integer, ByVal bClearAll As Boolean, _
                                               ByRef strucRsStruSz() As struc_RsStruSz)
      Dim i As Integer, iStart As Integer

      ReDim Preserve strucRsStruSz(iSize - 1)

      'Clear size for all elements in array
      If bClearAll Then
         iStart = 0
      Else
         ' Without bClearAll only the highest index is reset. Growing from 3 to 4 elements blanks
         ' the new index 3 and keeps indexes 0 to 2.
         iStart = UBound(strucRsStruSz)
      End If
      For i = iStart To UBound(strucRsStruSz)
         strucRsStruSz(i).iPos = -1
         strucRsStruSz(i).iSzId = 0
         strucRsStruSz(i).sStrucStyGlobal = ""
         strucRsStruSz(i).iRtStruId = 0
         strucRsStruSz(i).sVerbSect = ""
         strucRsStruSz(i).sKnitSys = ""
      Next i
   End Sub
#End Region
   '********************************************
#Region "struc_RtStruTxt Functions"
   ''' <summary>
   ''' Same resize-and-blank scheme for RtStruTxt rows. iRtStruID and iTmp become -1, and both
   ''' timestamps take the current time.
   ''' </summary>
   Public Sub struc_RtStruTxt_ClearAndSize(ByVal iSize As Integer, ByVal bClearAll As Boolean, _
                                     ByRef strucRtStruTxt() As struc_RtStruTxt)
      Dim i As Integer, iStart As Integer

      ReDim Preserve strucRtStruTxt(iSize - 1)

      'Clear size for all elements in array
      If bClearAll Then
         iStart = 0
      Else
         iStart = UBound(strucRtStruTxt)
      End If
      For i = iStart To UBound(strucRtStruTxt)
         strucRtStruTxt(i).iRtStruID = -1
         strucRtStruTxt(i).sGorL = ""
         strucRtStruTxt(i).iRsId = 0
         strucRtStruTxt(i).iUsrID = 0
         strucRtStruTxt(i).sDvn = ""
         strucRtStruTxt(i).sGrmCmp = ""
         strucRtStruTxt(i).sRef = ""
         strucRtStruTxt(i).iMachNum = 0
         strucRtStruTxt(i).dCreTime = Now()
         strucRtStruTxt(i).dUpdTime = Now()
         strucRtStruTxt(i).sDescr = ""
         strucRtStruTxt(i).iGaID = 0
         strucRtStruTxt(i).sRorT = ""
         strucRtStruTxt(i).iStruTypeId = 0
         strucRtStruTxt(i).iAttchID = 0
         strucRtStruTxt(i).sAct = ""
         strucRtStruTxt(i).sTxtFullPage = ""
         strucRtStruTxt(i).sTxtHalfPage = ""
         strucRtStruTxt(i).iTmp = -1
      Next i
   End Sub
   ''' <summary>
   ''' Writes one element to the RtStruTxt table: it inserts a new row and fetches its id when
   ''' needed, then updates all columns, and for copy or rename it also writes a CmpHist entry.
   ''' </summary>
   Public Sub struc_RtStruTxt_Save(ByVal nFunc As Integer, ByVal sEdtFunc As String, _
                                   ByVal sOldRef As String, _
                                   ByRef strucRtStruTxt() As struc_RtStruTxt, _
                                   ByRef cn As OleDbConnection)
      Dim cmd As OleDbCommand
      Dim rs As OleDbDataReader
      Dim sSql As String
      Dim iRtStruID As Integer
      Dim sVar() As String, i As Integer
      Dim dNow As Date
      Dim bFlag As Boolean
      Dim sHistDescr As String = ""


      ' sEdtFunc may carry an element index after a colon, for example "Maintain:2" selects
      ' element 2; without a colon element 0 is used.
      If sEdtFunc.Contains(":") Then
         sVar = Split(sEdtFunc, ":")
         sEdtFunc = sVar(0)
         i = Int(sVar(1))
      Else
         i = 0
      End If

      iRtStruID = strucRtStruTxt(i).iRtStruID

      ' bFlag decides whether a new row is inserted. "Add" always inserts; "Maintain" inserts for
      ' nFunc 3 (copy) and updates the existing id for 1 or 2. Any other value leaves bFlag False.
      Select Case sEdtFunc
         Case "Add"
            bFlag = True
         Case "Maintain"
            Select Case nFunc
               Case 1, 2
                  bFlag = False
               Case 3
                  bFlag = True
            End Select
      End Select

      ' A stub row is inserted first and its generated RtStruID is then read back by the same Ref,
      ' Dvn, GorL and RsId. Global ("G") rows always use RsId 0.
      If bFlag Then
         If strucRtStruTxt(i).sGorL = "G" Then
            sSql = "INSERT INTO RtStruTxt (Ref, Dvn, GorL, RsId) " & _
                    " VALUES (?,?,'G',0)"
            cmd = New OleDbCommand(sSql, cn)
            cmd.Parameters.AddWithValue("@Ref", If(strucRtStruTxt(i).sRef, ""))
            cmd.Parameters.AddWithValue("@Dvn", If(strucRtStruTxt(i).sDvn, ""))
            rs = cmd.ExecuteReader()
            rs.Close()
            sSql = "SELECT RtStruTxt.RtStruID FROM RtStruTxt " & _
                   "WHERE RtStruTxt.Ref = ? AND " & _
                         "RtStruTxt.GorL = 'G' AND RtStruTxt.RsId = 0 AND " & _
                         "RtStruTxt.Dvn = ?"
            cmd = New OleDbCommand(sSql, cn)
            cmd.Parameters.AddWithValue("@Ref", If(strucRtStruTxt(i).sRef, ""))
            cmd.Parameters.AddWithValue("@Dvn", If(strucRtStruTxt(i).sDvn, ""))
            rs = cmd.ExecuteReader()
            ' If several rows match, the last one read wins; if none match, iRtStruID keeps the
            ' element's previous value.
            Do While rs.Read
               iRtStruID = rs(0)
            Loop
            rs.Close()
         Else
            sSql = "INSERT INTO RtStruTxt (Ref, Dvn, GorL, RsId) " & _
                    " VALUES (?,?,'L'," & _
                                  strucRtStruTxt(i).iRsId.ToString & ")"
            cmd = New OleDbCommand(sSql, cn)
            cmd.Parameters.AddWithValue("@Ref", If(strucRtStruTxt(i).sRef, ""))
            cmd.Parameters.AddWithValue("@Dvn", If(strucRtStruTxt(i).sDvn, ""))
            rs = cmd.ExecuteReader()
            rs.Close()
            sSql = "SELECT RtStruTxt.RtStruID FROM RtStruTxt " & _
                   "WHERE RtStruTxt.Ref = ? AND " & _
                         "RtStruTxt.GorL = 'L' AND RtStruTxt.RsId = " & strucRtStruTxt(i).iRsId.ToString & " AND " & _
                         "RtStruTxt.Dvn = ?"
            cmd = New OleDbCommand(sSql, cn)
            cmd.Parameters.AddWithValue("@Ref", If(strucRtStruTxt(i).sRef, ""))
            cmd.Parameters.AddWithValue("@Dvn", If(strucRtStruTxt(i).sDvn, ""))
            rs = cmd.ExecuteReader()
            Do While rs.Read
               iRtStruID = rs(0)
            Loop
            rs.Close()
         End If
         ' The new id is stored back in the array so the caller sees the saved row's key.
         strucRtStruTxt(i).iRtStruID = iRtStruID
      End If

      ' One timestamp is used for UpdTime and, on inserts, for CreTime, so a new row shows
      ' identical times.
      dNow = Now
      sSql = "UPDATE RTStruTxt " & _
             "SET RTStruTxt.GrmCmp = 'RT', " & _
                 "RTStruTxt.UsrID = " & strucRtStruTxt(i).iUsrID.ToString & ", " & _
                 "RTStruTxt.UpdTime = '" & Format(dNow, "yyyy/MM/dd HH:mm:ss") & "', " & _
                 "RTStruTxt.Descr = ?, " & _
                 "RTStruTxt.RorT = ?, " & _
                 "RTStruTxt.MachNum = " & strucRtStruTxt(i).iMachNum.ToString & ", " & _
                 "RTStruTxt.TxtFullPage = ?, "
      ' CreTime is written only for a newly inserted row, so maintaining an existing row keeps its
      ' creation time.
      If bFlag Then
         sSql = sSql & "RTStruTxt.CreTime = '" & Format(dNow, "yyyy/MM/dd HH:mm:ss") & "', "
      End If
      sSql = sSql & "RtStruTxt.Ref = ?, "
      sSql = sSql & "RtStruTxt.GorL = ?,"
      sSql = sSql & "RtStruTxt.RsId = " & strucRtStruTxt(i).iRsId.ToString & ", "
      sSql = sSql & "RTStruTxt.GaID = " & strucRtStruTxt(i).iGaID.ToString & ", "
      sSql = sSql & "RTStruTxt.StruTypeID = " & strucRtStruTxt(i).iStruTypeId.ToString & ", "
      sSql = sSql & "RTStruTxt.AttachID = " & strucRtStruTxt(i).iAttchID.ToString & ", "
      sSql = sSql & "RTStruTxt.Act  = ?, "
      sSql = sSql & "RTStruTxt.TxtHalfPage = ? "
      sSql = sSql & " WHERE RtStruTxt.RtStruID = " & iRtStruID.ToString
      ' OleDb binds "?" placeholders by position, so these AddWithValue calls must stay in the
      ' same order as the placeholders: Descr, RorT, TxtFullPage, Ref, GorL, Act, TxtHalfPage.
      cmd = New OleDbCommand(sSql, cn)
      cmd.Parameters.AddWithValue("@Descr", If(strucRtStruTxt(i).sDescr, ""))
      cmd.Parameters.AddWithValue("@RorT", If(strucRtStruTxt(i).sRorT, ""))
      cmd.Parameters.AddWithValue("@TxtFullPage", If(strucRtStruTxt(i).sTxtFullPage, ""))
      cmd.Parameters.AddWithValue("@Ref", If(strucRtStruTxt(i).sRef, ""))
      cmd.Parameters.AddWithValue("@GorL", If(strucRtStruTxt(i).sGorL, ""))
      cmd.Parameters.AddWithValue("@Act", If(strucRtStruTxt(i).sAct, ""))
      cmd.Parameters.AddWithValue("@TxtHalfPage", If(strucRtStruTxt(i).sTxtHalfPage, ""))
      rs = cmd.ExecuteReader()

      'Add history to CmpHist Table
      sSql = ""
      ' History is written only for copy (3) and rename (2). PrevRef stores the trimmed old
      ' reference, and Descr says which action produced the row.
      If nFunc = 3 Then 'Copy
         sSql = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('RT'," & iRtStruID.ToString & ",'" & _
                Format(Now(), "yyyy/MM/dd HH:mm:ss") & "'," & strucRtStruTxt(i).iUsrID.ToString & ",?,?)"
         sHistDescr = "Copied from " & sOldRef.ToString.Trim
      ElseIf nFunc = 2 Then 'Rename
         sSql = "INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) " & _
                "VALUES ('RT'," & iRtStruID.ToString & ",'" & _
                Format(Now(), "yyyy/MM/dd HH:mm:ss") & "'," & strucRtStruTxt(i).iUsrID.ToString & ",?,?)"
         sHistDescr = "Renamed from " & sOldRef.ToString.Trim
      End If
      If sSql <> "" Then
         ' The update's reader is closed before a new command runs on the same connection.
         rs.Close()
         cmd = New OleDbCommand(sSql, cn)
         cmd.Parameters.AddWithValue("@PrevRef", sOldRef.ToString.Trim)
         cmd.Parameters.AddWithValue("@Descr", sHistDescr)
         rs = cmd.ExecuteReader()
      End If
      rs.Close()

   End Sub
   ''' <summary>
   ''' Returns the index of the first row matching "iPos_iSzId;iPos;iSzId", or the first row with
   ''' the given iPos for "iPos;iPos", and -1 when nothing matches. Unlike
   ''' struc_strucRsStruSz_iItemPos, it has no special empty-array case.
   ''' </summary>
   Function struc_RsStruSz_iItemPos(ByVal sParam As String, _
                                    ByRef strucRsStruSz() As struc_RsStruSz) As Integer
      Dim i As Integer
      Dim sVar() As String

      struc_RsStruSz_iItemPos = -1
      sVar = Split(sParam, ";")
      For i = 0 To UBound(strucRsStruSz)
         Select Case sVar(0)
            Case "iPos_iSzId"
               If strucRsStruSz(i).iPos.ToString = sVar(1) And _
                  strucRsStruSz(i).iSzId.ToString = sVar(2) Then
                  struc_RsStruSz_iItemPos = i
                  Exit For
               End If
            Case "iPos"
               If strucRsStruSz(i).iPos.ToString = sVar(1) Then
                  struc_RsStruSz_iItemPos = i
                  Exit For
               End If
         End Select
      Next i
   End Function
   ''' <summary>
   ''' Finds the first row whose iRtStruID or iTmp, compared as text, equals the value after the
   ''' semicolon, for example "iTmp;-1". It returns -1 when no row matches or the mode is not
   ''' recognised.
   ''' </summary>
   Function struc_RtStruTxt_iItemPos(ByVal sParam As String, _
                                 ByRef strucRtStruTxt() As struc_RtStruTxt) As Integer
      Dim i As Integer, sVar() As String

      struc_RtStruTxt_iItemPos = -1

      sVar = Split(sParam, ";")
      For i = 0 To UBound(strucRtStruTxt)
         Select Case sVar(0)
            Case "iRtStruID"
               If strucRtStruTxt(i).iRtStruID.ToString = sVar(1) Then
                  struc_RtStruTxt_iItemPos = i
                  Exit For
               End If
            Case "iTmp"
               If strucRtStruTxt(i).iTmp.ToString = sVar(1) Then
                  struc_RtStruTxt_iItemPos = i
                  Exit For
               End If
         End Select
      Next i
   End Function
   ''' <summary>
   ''' sFunc "0;id" loads the row with that RtStruID, and "1;id" loads every row with that RsId. The
   ''' array is replaced by the results.
   ''' </summary>
   Public Sub struc_RtStruTxt_Load(ByVal sFunc As String, _
                                   ByRef strucRtStruTxt() As struc_RtStruTxt, _
                                   ByRef cn As OleDbConnection)
      Dim cmd As OleDbCommand
      Dim da As OleDbDataAdapter
      Dim ds As DataSet
      Dim i As Integer
      Dim sVar() As String
      Dim sSql As String

      sVar = Split(sFunc, ";")
      da = New OleDbDataAdapter
      ds = New DataSet

      sSql = ""
      Select Case sVar(0)
         Case "0"
            sSql = "SELECT * FROM RtStruTxt WHERE RtStruTxt.RtStruID = ?"
         Case "1"
            sSql = "SELECT * FROM RtStruTxt WHERE RtStruTxt.RsId = ?"
      End Select
      cmd = New OleDbCommand(sSql, cn)
      ' The id is bound only when a known mode built a query; any other prefix leaves sSql empty.
      If sSql <> "" Then cmd.Parameters.AddWithValue("@Id", CInt(sVar(1)))
      da.SelectCommand = cmd
      da.TableMappings.Add("Table", "Str")
      ds = New DataSet
      da.Fill(ds)
      da.Dispose()

      ' The array is resized to the row count and fully blanked before filling. With no rows it
      ' becomes one blank element whose iRtStruID is -1.
      If ds.Tables(0).Rows.Count > 0 Then
         Call struc_RtStruTxt_ClearAndSize(ds.Tables(0).Rows.Count, True, strucRtStruTxt)
      Else
         Call struc_RtStruTxt_ClearAndSize(1, True, strucRtStruTxt)
      End If
      If ds.Tables(0).Rows.Count > 0 Then
         For i = 0 To ds.Tables(0).Rows.Count - 1
            With ds.Tables(0).Rows(i)
               strucRtStruTxt(i).iRtStruID = .Item("RtStruID")
               strucRtStruTxt(i).sGorL = .Item("GorL").ToString.Trim
               strucRtStruTxt(i).iRsId = .Item("RsId")
               strucRtStruTxt(i).sDvn = .Item("Dvn").ToString.Trim
               strucRtStruTxt(i).sGrmCmp = .Item("GrmCmp").ToString.Trim
               strucRtStruTxt(i).sRef = .Item("Ref").ToString.Trim
               strucRtStruTxt(i).iMachNum = .Item("MachNum")
               strucRtStruTxt(i).dCreTime = .Item("CreTime")
               strucRtStruTxt(i).dUpdTime = .Item("UpdTime")
               strucRtStruTxt(i).iUsrID = .Item("UsrID")
               strucRtStruTxt(i).sDescr = .Item("Descr").ToString.Trim
               strucRtStruTxt(i).iGaID = .Item("GaID")
               strucRtStruTxt(i).sRorT = .Item("RorT").ToString.Trim
               strucRtStruTxt(i).iStruTypeId = .Item("StruTypeID")
               strucRtStruTxt(i).iAttchID = .Item("AttachID")
               strucRtStruTxt(i).sAct = .Item("Act").ToString.Trim
               strucRtStruTxt(i).sTxtFullPage = .Item("TxtFullPage")
               strucRtStruTxt(i).sTxtHalfPage = .Item("TxtHalfPage")
            End With
         Next i
      End If

   End Sub

#End Region
End Module
