' Keeps a structure's detail record and its ordered section rows in memory, in step with the
' RtStruDtl, RtStruSect and RtStruComm tables and with row edits made on screen.
' struc_RdStruDtl_Load fills both arrays from the database. It attaches comment text to section
' rows, or to structure-level rows keyed by iPos -1 and -2. struc_RdStruSect_AddDelIns then adds,
' inserts or deletes section rows. It calls struc_RdStruSect_sRowInRtp to find the repeat group a
' row belongs to, and struc_RdStruSect_SetDefaultForRow to blank new rows. A repeat group is
' marked only by nonzero iRpt on its first row (section count) and its last row (repeat count), so
' every edit must move or adjust these markers and renumber iPos. The iItemPos functions are
' linear first-match lookups that return -1 when nothing matches.
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Input
Imports C1.Win.C1Command

Imports System.Data.OleDb
Imports C1.Win.C1List
Partial Friend Module basStrucCode


    ''''*********************************************************************
    '''' Subroutine: struc_RdStruSect_AddDelIns
    ''''
    '''' Purpose: Add row, insert row, delete row in array strucRdStruSect
    ''''         in common module basStrucCode
    ''''*********************************************************************
    Public Sub struc_RdStruSect_AddDelIns(ByVal sFunc As String, ByRef iMastSectn As Integer, _
                                    ByRef strucRdStruSect() As struc_RdStruSect)
        Dim aryFunc() As String
        Dim i, k As Integer
        Dim sRowInRtp As String
        Dim iPos As Integer
        Dim aryPos() As String
        Dim j As Integer

        ' sFunc is an operation code, optionally followed by ';' and the current row index. 0
        ' resets the array to one blank row, 1 appends a blank row, 2 inserts before the row, 3
        ' inserts after it and 4 deletes it. Any other code leaves the array unchanged.
        aryFunc = Split(sFunc, ";")

        Select Case aryFunc(0)
            Case 0 ' Add row
                ' A bound of 0 keeps at most the old first element, and that element is then
                ' wholly overwritten with defaults, leaving a single blank row.
                ReDim Preserve strucRdStruSect(0)
                struc_RdStruSect_SetDefaultForRow(0, strucRdStruSect)
                strucRdStruSect(0).iPos = 0

            Case 1 ' Add row
                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) + 1)
                struc_RdStruSect_SetDefaultForRow(UBound(strucRdStruSect), strucRdStruSect)
                strucRdStruSect(UBound(strucRdStruSect)).iPos = UBound(strucRdStruSect)

            Case 2 ' Insert row
                k = CInt(aryFunc(1)) ' Current row
                ' Row 0 is either the start row of a group or outside every group, so inserting in
                ' front of it can never enlarge a group and the lookup is skipped.
                If k = 0 Then
                    sRowInRtp = ""
                Else
                    sRowInRtp = struc_RdStruSect_sRowInRtp(k, strucRdStruSect)
                End If

                If sRowInRtp <> "" Then ' Repeat case
                    aryPos = Split(sRowInRtp, ";")
                    ' iPos is the group's start index. It is at or before k, so the shift below,
                    ' which moves only rows k onward, leaves the start row in place. When the
                    ' start row is k itself, the new row goes in front of the group and no count
                    ' changes.
                    iPos = CInt(aryPos(0))
                    ' Row k lies in a repeat group after its start row, so the section count on that
                    ' group's start row grows by one.
                    If iPos <> k Then strucRdStruSect(iPos).iRpt = strucRdStruSect(iPos).iRpt + 1
                End If

                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) + 1)
                ' Copying from the top down moves each row up one slot before it can be
                ' overwritten. Example: with rows 0 to 3 and k 1, rows 4, 3 and 2 receive rows 3,
                ' 2 and 1, and slot 1 keeps a duplicate until it is reset.
                For i = UBound(strucRdStruSect) To k + 1 Step -1
                    strucRdStruSect(i) = strucRdStruSect(i - 1)
                Next i
                struc_RdStruSect_SetDefaultForRow(k, strucRdStruSect)
                ' iMastSectn is remapped through the old positions, because each row still carries
                ' its pre-insert iPos until this same loop renumbers it. Example: iMastSectn 2
                ' with an insert at k 1 puts old row 2 at index 3, so iMastSectn becomes 3. The j
                ' <> -1 test stops an unset value from matching the new row, whose iPos is -1.
                j = iMastSectn
                For i = 0 To UBound(strucRdStruSect)
                    If j <> -1 And j = strucRdStruSect(i).iPos Then iMastSectn = i
                    strucRdStruSect(i).iPos = i
                Next i

            Case 3 ' Insert row
                k = CInt(aryFunc(1)) ' Current row
                sRowInRtp = struc_RdStruSect_sRowInRtp(k, strucRdStruSect)

                If sRowInRtp <> "" Then ' Repeat case
                    aryPos = Split(sRowInRtp, ";")
                    iPos = CInt(aryPos(0))
                    ' The new row lands after k, so the group grows unless k is its end row, in
                    ' which case the new row falls just outside the group. A start row k still
                    ' grows the group, and its index is unaffected by the shift of rows k+1
                    ' onward.
                    If CInt(aryPos(1)) <> k Then strucRdStruSect(iPos).iRpt = strucRdStruSect(iPos).iRpt + 1
                End If

                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) + 1)
                ' Row k keeps its data and any marker, and slot k+1 briefly duplicates it before
                ' being reset to defaults.
                For i = UBound(strucRdStruSect) To k + 1 Step -1
                    strucRdStruSect(i) = strucRdStruSect(i - 1)
                Next i
                struc_RdStruSect_SetDefaultForRow(k + 1, strucRdStruSect)
                ' This is the same old-position remap of iMastSectn as for an insert before the
                ' row.
                j = iMastSectn
                For i = 0 To UBound(strucRdStruSect)
                    If j <> -1 And j = strucRdStruSect(i).iPos Then iMastSectn = i
                    strucRdStruSect(i).iPos = i
                Next i

            Case 4 ' Delete Row
                k = CInt(aryFunc(1)) ' Current Row
                sRowInRtp = struc_RdStruSect_sRowInRtp(k, strucRdStruSect)

                If sRowInRtp <> "" Then ' Repeat case
                    aryPos = Split(sRowInRtp, ";")
                    i = CInt(aryPos(0)) 'iPosStart
                    j = CInt(aryPos(1)) 'iPosEnd
                    ' A two-row group that loses a member would be left with a single marker, so
                    ' both markers are cleared and the group dissolves. Clearing the deleted row
                    ' as well does no harm, since it is shifted away.
                    If j - i = 1 Then
                        strucRdStruSect(i).iRpt = 0
                        strucRdStruSect(j).iRpt = 0
                    Else
                        If k = i Then
                            ' Deleting the start row makes the next row the new start, carrying
                            ' the section count less one. Example: start 2 with iRpt 4 and end 5
                            ' gives row 3 an iRpt of 3, and after the shift the group spans rows 2
                            ' to 4.
                            strucRdStruSect(i + 1).iRpt = strucRdStruSect(i).iRpt - 1
                        ElseIf k = j Then
                            ' Deleting the end row hands its repeat count to the row before it,
                            ' which becomes the new end.
                            strucRdStruSect(j - 1).iRpt = strucRdStruSect(j).iRpt
                        Else
                            ' Removing a middle row only shrinks the section count held on the
                            ' start row.
                            strucRdStruSect(i).iRpt = strucRdStruSect(i).iRpt - 1
                        End If
                    End If
                End If

                ' Rows after k move down one and overwrite row k. The last slot is left as a
                ' duplicate until the array is shortened.
                For i = k To UBound(strucRdStruSect) - 1
                    strucRdStruSect(i) = strucRdStruSect(i + 1)
                Next i

                ' A deleted master section becomes -1, and a master section after k moves down
                ' with its row.
                If iMastSectn = k Then
                    iMastSectn = -1
                ElseIf iMastSectn > k Then
                    iMastSectn = iMastSectn - 1
                End If

                ' Renumbering also covers the duplicate last row, which is discarded immediately
                ' afterwards.
                For i = 0 To UBound(strucRdStruSect)
                    strucRdStruSect(i).iPos = i
                Next i

                ' Drop the last row
                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) - 1)

        End Select

    End Sub
    ''' <summary>
    ''' Returns "start;end" indices of the repeat group holding iRow, or an empty string when iRow
    ''' lies outside every group or inside a group that never closes. Marker rows are paired in
    ''' order: the first opens a group and the next closes it, and both marker rows count as inside.
    ''' Example: iRpt values 0,3,0,2,0 with iRow 2 open at 1, flag row 2 and close at 3, giving
    ''' "1;3".
    ''' </summary>
    Public Function struc_RdStruSect_sRowInRtp(ByVal iRow As Integer, _
                                   ByRef strucRdStruSect() As struc_RdStruSect) As Object
        Dim i As Integer
        Dim bRptOpen As Boolean
        Dim bInRpt As Boolean
        Dim sPosStart As String

        struc_RdStruSect_sRowInRtp = ""
        sPosStart = ""

        bInRpt = False
        For i = 0 To UBound(strucRdStruSect)
            ' This is tested before row i is handled, so a closing marker row equal to iRow counts
            ' as part of its group.
            If bRptOpen And iRow = i Then bInRpt = True
            ' Any nonzero iRpt is treated as a group boundary, whether it holds a section count or
            ' a repeat count.
            If strucRdStruSect(i).iRpt Then ' Yes, we are in a repeat case
                If bRptOpen = False Then
                    sPosStart = i.ToString
                    bRptOpen = True
                Else
                    If bInRpt Then
                        struc_RdStruSect_sRowInRtp = sPosStart & ";" & i.ToString
                        Exit For
                    Else
                        ' A closed group that did not contain iRow is forgotten, and scanning
                        ' continues for the next opening marker.
                        sPosStart = ""
                        bRptOpen = False
                    End If
                End If
            End If
            ' This is tested again after handling, so the opening marker row itself counts as
            ' inside the group.
            If bRptOpen And iRow = i Then bInRpt = True
        Next i

    End Function
    ''''*********************************************************************
    '''' Subroutine: struc_RdStruDtl_Load
    ''''
    '''' Purpose: Reads a specific Structure (used for initial display) from
    ''''         the database Structure tables and puts data into arrays
    ''''         strucRdStruDtl() and strucRdStruSect() to be used to display
    ''''         screen.
    ''''
    '''' Assumptions:  1)  This procedure is not to be used for updates.
    ''''               2)  cn is valid connection
    ''''               3)  Caller either dimensions appropriate number elements
    ''''                   for strucRdStruDtl()or sets strucRdStruDtl.iMaxIndex
    ''''                   to -1
    ''''
    '''' Inputs: sParam = iStruIDNo & ";" & Y/N (add/ins)
    ''''         strucRdSect() array element 0-> max for sRef and iGcItemId
    ''''
    '''' Outputs:
    ''''               strucRdStruSect()
    ''''               strucRdStruDtl()
    ''''
    ''''*********************************************************************
    Public Sub struc_RdStruDtl_Load(ByVal sParam As String, ByRef strucRdSect() As struc_GcItem, _
                                    ByRef strucRdStruDtl() As struc_RdStruDtl, _
                                    ByRef strucRdStruSect() As struc_RdStruSect, _
                                    ByRef cn As OleDbConnection)

        Dim adp As New OleDb.OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim ds As DataSet
        Dim i, iSectPos As Integer
        Dim sSQL As String
        Dim iPos As Integer
        Dim aryParam() As String
        Dim aryYn() As String
        Dim sYnInfo As String

        ' When aryParam(1) is Y, the structure is appended after what is already loaded. Otherwise
        ' the detail becomes a single element and the section array is rebuilt. In append mode
        ' strucRdStruDtl must already be an array, since UBound is taken on it.
        aryParam = Split(sParam, ";")
        If aryParam(1) = "Y" Then
            ReDim Preserve strucRdStruDtl(UBound(strucRdStruDtl) + 1)
            iPos = UBound(strucRdStruDtl)
        Else
            ReDim Preserve strucRdStruDtl(0)
            iPos = 0
        End If
        ' Get Structure information (RtStruDtl)
        sSQL = "SELECT * FROM RtStruDtl WHERE RtStruDtl.RtStruID = ?"
        ' OleDb binds parameters by position, so the ? placeholder takes the single added value
        ' whatever name it is given.
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@RtStruID", CInt(aryParam(0)))
        adp.SelectCommand = cmd
        adp.TableMappings.Add("Table", "RtStruDtl")
        ds = New DataSet
        adp.Fill(ds)
        adp.Dispose()

        ' Only the first returned row is read, and an empty result fails at Rows(0).
        With ds.Tables(0).Rows(0)
            ' Columns assigned directly must not be NULL. Those read through ToString turn NULL
            ' into an empty string before trimming.
            strucRdStruDtl(iPos).iRtStruId = .Item("RtStruId")
            strucRdStruDtl(iPos).sDvn = .Item("Dvn").ToString.Trim
            strucRdStruDtl(iPos).sGrmCmp = .Item("GrmCmp").ToString.Trim
            strucRdStruDtl(iPos).iMachNum = .Item("MachNum")
            strucRdStruDtl(iPos).sRef = .Item("Ref").ToString.Trim
            ' Descr keeps its leading spaces; only trailing ones are removed.
            strucRdStruDtl(iPos).sDescr = .Item("Descr").ToString.TrimEnd
            strucRdStruDtl(iPos).iUsrID = .Item("UsrID")
            strucRdStruDtl(iPos).dCreTime = .Item("CreTime")
            strucRdStruDtl(iPos).dUpdTime = .Item("UpdTime")
            strucRdStruDtl(iPos).iGaId = .Item("GaId")
            strucRdStruDtl(iPos).sRorT = .Item("RorT").ToString.Trim
            strucRdStruDtl(iPos).iStruTypeID = .Item("StruTypeID")
            strucRdStruDtl(iPos).sYnUnitLen = .Item("YnLenUnit").ToString.Trim
            strucRdStruDtl(iPos).iAttachId = .Item("AttachId")
            strucRdStruDtl(iPos).iGrdSect = .Item("GrdSect")
            strucRdStruDtl(iPos).iGrdLen = .Item("GrdLen")
            strucRdStruDtl(iPos).sTrimUnit = .Item("TrimUnit").ToString.Trim
            strucRdStruDtl(iPos).iTrimNedPerUnit = .Item("TrimNedPerUnit")
            strucRdStruDtl(iPos).iTrimExtraNed = .Item("TrimExtraNed")
            strucRdStruDtl(iPos).iTrimNed = .Item("TrimNed")
            strucRdStruDtl(iPos).iMainSect = .Item("MainSect")
            strucRdStruDtl(iPos).iMainNumStit = .Item("MainNumStit")
            strucRdStruDtl(iPos).rStretch = .Item("Stretch")
            strucRdStruDtl(iPos).iYnMainId = .Item("YnMainId")
            strucRdStruDtl(iPos).sAct = .Item("Act").ToString.Trim
            strucRdStruDtl(iPos).sGorL = .Item("GorL").ToString.Trim
            strucRdStruDtl(iPos).iRsID = .Item("RsID")

            ' These columns are NULLable
            If IsDBNull(.Item("RibDepth")) Then
                strucRdStruDtl(iPos).rRibDepth = 0
            Else
                strucRdStruDtl(iPos).rRibDepth = .Item("RibDepth")
            End If
            If IsDBNull(.Item("WtNeed")) Then
                strucRdStruDtl(iPos).rWtNeed = 0
            Else
                strucRdStruDtl(iPos).rWtNeed = .Item("WtNeed")
            End If
            If IsDBNull(.Item("TimeSet")) Then
                strucRdStruDtl(iPos).rTimeSet = 0
            Else
                strucRdStruDtl(iPos).rTimeSet = .Item("TimeSet")
            End If
            If IsDBNull(.Item("DoubleC")) Then
                strucRdStruDtl(iPos).iDoubleC = 0
            Else
                strucRdStruDtl(iPos).iDoubleC = .Item("DoubleC")
            End If
            If IsDBNull(.Item("DoubleT")) Then
                strucRdStruDtl(iPos).iDoubleT = 0
            Else
                strucRdStruDtl(iPos).iDoubleT = .Item("DoubleT")
            End If

        End With
        ' Get Section information (RtStruSect)
        sSQL = "SELECT * FROM RtStruSect WHERE RtStruSect.RtStruID = ? ORDER BY RtStruSect.SectNum"
        ' Ordering by SectNum makes array order follow section order, which the paired repeat
        ' markers depend on.
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@RtStruID", CInt(aryParam(0)))
        adp.SelectCommand = cmd
        adp.TableMappings.Add("Table", "RtStruSect")
        ds = New DataSet
        adp.Fill(ds)
        adp.Dispose()

        If ds.Tables(0).Rows.Count > 0 Then
            If aryParam(1) = "Y" Then
                ' In append mode, new rows start just after the old last index. Example: an old
                ' UBound of 4 and 3 returned rows give a start of 5 and a new UBound of 7.
                iPos = UBound(strucRdStruSect) + 1
                ReDim Preserve strucRdStruSect(ds.Tables(0).Rows.Count + UBound(strucRdStruSect))
            Else
                ReDim strucRdStruSect(ds.Tables(0).Rows.Count - 1)
                iPos = 0 ' First Row for Detail array
            End If

            For i = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(i)
                    strucRdStruSect(i + iPos).iRtStruId = .Item("RtStruId")
                    ' iPos takes SectNum rather than the array index. The comment lookups below
                    ' key on this value together with RtStruId.
                    strucRdStruSect(i + iPos).iPos = .Item("SectNum")

                    ' A group start stores its section count on itself and its repeat count on its
                    ' last row, NumSect-1 rows on. Example: NumSect 3 and NumRpt 2 at index 4 give
                    ' row 4 an iRpt of 3 and row 6 an iRpt of 2. The later row's own pass leaves
                    ' iRpt alone unless it starts a group, and with NumSect 1 both writes hit one
                    ' row.
                    If .Item("NumSect") > 0 Then
                        strucRdStruSect(i + iPos).iRpt = .Item("NumSect")
                        strucRdStruSect((i + iPos) + .Item("NumSect") - 1).iRpt = .Item("NumRpt")
                    End If

                    ' iSectNum holds the sRef of the strucRdSect item whose iGcItemID equals
                    ' SectID, or 0 when no such item exists.
                    iSectPos = struc_GcItem_iItemPos("iGcItemID;" & .Item("SectID").ToString & ";0", strucRdSect)
                    If iSectPos = -1 Then
                        strucRdStruSect(i + iPos).iSectNum = 0
                    Else
                        strucRdStruSect(i + iPos).iSectNum = strucRdSect(iSectPos).sRef
                    End If
                    strucRdStruSect(i + iPos).sVorF = .Item("VorF").ToString.Trim
                    strucRdStruSect(i + iPos).iCou = .Item("Cou")
                    strucRdStruSect(i + iPos).iYnId = .Item("YnId")
                    If strucRdStruSect(i + iPos).iYnId > 0 Then
                        ' The reply is split on ';' into reference and description. An empty reply
                        ' or a zero yarn id leaves both fields empty.
                        sYnInfo = basFrmTran.get_sYnRefDescr(0, strucRdStruSect(i + iPos).iYnId, cn)
                        If sYnInfo <> "" Then
                            aryYn = Split(sYnInfo, ";")
                            strucRdStruSect(i + iPos).sYnRef = aryYn(0)
                            strucRdStruSect(i + iPos).sYnDesc = aryYn(1)
                        Else
                            strucRdStruSect(i + iPos).sYnRef = ""
                            strucRdStruSect(i + iPos).sYnDesc = ""
                        End If
                    Else
                        strucRdStruSect(i + iPos).sYnRef = ""
                        strucRdStruSect(i + iPos).sYnDesc = ""
                    End If
                    strucRdStruSect(i + iPos).sYn2nd = .Item("Yn2nd").ToString.Trim
                    strucRdStruSect(i + iPos).rYnLen = .Item("YnLen")
                    strucRdStruSect(i + iPos).iYnEnd = .Item("YnEnd")
                    strucRdStruSect(i + iPos).iYnStit = .Item("YnStit")
                    strucRdStruSect(i + iPos).iFashNum1 = .Item("FashNum1")
                    strucRdStruSect(i + iPos).iFashCou1 = .Item("FashCou1")
                    strucRdStruSect(i + iPos).iFashNum2 = .Item("FashNum2")
                    strucRdStruSect(i + iPos).iFashCou2 = .Item("FashCou2")
                    ' These are cleared here and filled from RtStruComm afterwards.
                    strucRdStruSect(i + iPos).sComAbove = ""
                    strucRdStruSect(i + iPos).sComSide = ""
                    strucRdStruSect(i + iPos).sComBelow = ""
                End With
            Next i
        End If


        ' Get Comment information (RtStruComm)
        sSQL = "SELECT * FROM RtStruComm WHERE RtStruComm.RtStruID = ?"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@RtStruID", CInt(aryParam(0)))
        adp.SelectCommand = cmd
        adp.TableMappings.Add("Table", "RtStruSect")
        ds = New DataSet
        adp.Fill(ds)
        adp.Dispose()

        If ds.Tables(0).Rows.Count > 0 Then
            For i = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(i)
                    ' ComPos decides where the text goes. A, B and S fill above, below or side on
                    ' the section row with the same RtStruID and SectNum. F, E and C fill above,
                    ' below or side on a structure-level row with iPos -1, and P fills above on
                    ' one with iPos -2. Any other ComPos is ignored.
                    Select Case .Item("ComPos")
                        Case "A", "B", "S"
                            iSectPos = struc_RdStruSect_iItemPos("iRtStruId_iPos" & ";" & _
                                            .Item("RtStruID").ToString & ";" & .Item("SectNum").ToString, strucRdStruSect)
                            ' A comment whose section row is not found is dropped.
                            If iSectPos <> -1 Then
                                Select Case .Item("ComPos")
                                    Case "A"
                                        strucRdStruSect(iSectPos).sComAbove = .Item("Descr").ToString.TrimEnd
                                    Case "B"
                                        strucRdStruSect(iSectPos).sComBelow = .Item("Descr").ToString.TrimEnd
                                    Case "S"
                                        strucRdStruSect(iSectPos).sComSide = .Item("Descr").ToString.TrimEnd
                                End Select
                            End If
                        Case "F", "E", "C"
                            iSectPos = struc_RdStruSect_iItemPos("iRtStruId_iPos" & ";" & _
                                            .Item("RtStruID").ToString & ";" & "-1", strucRdStruSect)
                            ' The iPos -1 row is appended the first time it is needed and reused
                            ' for later comments of that structure. Including RtStruId in the key
                            ' keeps structures loaded in append mode apart.
                            If iSectPos = -1 Then
                                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) + 1)
                                iSectPos = UBound(strucRdStruSect)
                                strucRdStruSect(iSectPos).iRtStruId = .Item("RtStruId")
                                strucRdStruSect(iSectPos).iPos = -1
                                strucRdStruSect(iSectPos).sVorF = ""
                                strucRdStruSect(iSectPos).sYnRef = ""
                                strucRdStruSect(iSectPos).sYnDesc = ""
                                strucRdStruSect(iSectPos).sYn2nd = ""
                                strucRdStruSect(iSectPos).sComAbove = ""
                                strucRdStruSect(iSectPos).sComSide = ""
                                strucRdStruSect(iSectPos).sComBelow = ""
                            End If
                            Select Case .Item("ComPos")
                                Case "F"
                                    strucRdStruSect(iSectPos).sComAbove = .Item("Descr").ToString.TrimEnd
                                Case "E"
                                    strucRdStruSect(iSectPos).sComBelow = .Item("Descr").ToString.TrimEnd
                                Case "C"
                                    strucRdStruSect(iSectPos).sComSide = .Item("Descr").ToString.TrimEnd
                            End Select
                        Case "P"
                            iSectPos = struc_RdStruSect_iItemPos("iRtStruId_iPos" & ";" & _
                                                .Item("RtStruID").ToString & ";" & "-2", strucRdStruSect)
                            ' P comments use their own iPos -2 row, built the same way as the -1
                            ' row, and only fill its sComAbove.
                            If iSectPos = -1 Then
                                ReDim Preserve strucRdStruSect(UBound(strucRdStruSect) + 1)
                                iSectPos = UBound(strucRdStruSect)
                                strucRdStruSect(iSectPos).iRtStruId = .Item("RtStruId")
                                strucRdStruSect(iSectPos).iPos = -2
                                strucRdStruSect(iSectPos).sVorF = ""
                                strucRdStruSect(iSectPos).sYnRef = ""
                                strucRdStruSect(iSectPos).sYnDesc = ""
                                strucRdStruSect(iSectPos).sYn2nd = ""
                                strucRdStruSect(iSectPos).sComAbove = ""
                                strucRdStruSect(iSectPos).sComSide = ""
                                strucRdStruSect(iSectPos).sComBelow = ""
                            End If
                            Select Case .Item("ComPos")
                                Case "P"
                                    strucRdStruSect(iSectPos).sComAbove = .Item("Descr").ToString.TrimEnd
                            End Select
                    End Select
                End With
            Next i
        End If
        ds.Dispose()

    End Sub

    ''''*********************************************************************
    '''' Function: struc_RdStruSect_iItemPos
    ''''            as  Integer
    ''''
    '''' Purpose: Find position of one row in strucRdStruSect array
    ''''
    '''' Inputs: sParam = "iRtStruID_iPos;iRtStruID;iPos" OR
    ''''                   "iSectNum;iSectNum"
    ''''         strucRdStruSect() array element 0-> max
    ''''
    '''' Outputs: integer
    ''''         -1 if item not found, otherwise array identifier
    ''''
    ''''*********************************************************************
    Public Function struc_RdStruSect_iItemPos(ByVal sParam As String, _
                                    ByRef strucRdStruSect() As struc_RdStruSect) As Integer

        Dim aryParam() As String
        Dim i As Integer

        struc_RdStruSect_iItemPos = -1

        ' The mode must be spelled exactly as tested, iRtStruId_iPos or iSectNum. Any other mode,
        ' or an empty array, returns -1. Key values go through CDbl, so a non-numeric key fails,
        ' and the first matching row wins.
        aryParam = Split(sParam, ";")

        For i = 0 To UBound(strucRdStruSect)
            Select Case aryParam(0)
                Case "iRtStruId_iPos"
                    If (strucRdStruSect(i).iRtStruId = CDbl(aryParam(1)) And _
                        strucRdStruSect(i).iPos = CDbl(aryParam(2))) Then
                        struc_RdStruSect_iItemPos = i
                        Exit For
                    End If
                Case "iSectNum"
                    If (strucRdStruSect(i).iSectNum = CDbl(aryParam(1))) Then
                        struc_RdStruSect_iItemPos = i
                        Exit For
                    End If
            End Select
        Next i

    End Function
    ''' <summary>
    ''' Blanks an existing row in place, so iRow must already be within the array. An iPos of -1
    ''' marks the row as unplaced, and every call in AddDelIns then sets or renumbers it. An iRpt of
    ''' 0 keeps the row from acting as a group marker. sYn2nd defaults to N, unlike the other text
    ''' fields.
    ''' </summary>
    Public Sub struc_RdStruSect_SetDefaultForRow(ByVal iRow As Integer, _
                                ByRef strucRdStruSect() As struc_RdStruSect)
        strucRdStruSect(iRow).iRtStruId = 0
        strucRdStruSect(iRow).iPos = -1
        strucRdStruSect(iRow).iRpt = 0
        strucRdStruSect(iRow).iSectNum = 0
        strucRdStruSect(iRow).sVorF = ""
        strucRdStruSect(iRow).iCou = 0
        strucRdStruSect(iRow).iYnId = 0
        strucRdStruSect(iRow).sYn2nd = "N"
        strucRdStruSect(iRow).rYnLen = 0
        strucRdStruSect(iRow).iYnEnd = 0
        strucRdStruSect(iRow).iYnStit = 0
        strucRdStruSect(iRow).iFashNum1 = 0
        strucRdStruSect(iRow).iFashCou1 = 0
        strucRdStruSect(iRow).iFashNum2 = 0
        strucRdStruSect(iRow).iFashCou2 = 0
        strucRdStruSect(iRow).sComAbove = ""
        strucRdStruSect(iRow).sComSide = ""
        strucRdStruSect(iRow).sComBelow = ""
        strucRdStruSect(iRow).sYnRef = ""
        strucRdStruSect(iRow).sYnDesc = ""


    End Sub

    ''''*********************************************************************
    '''' Function: struc_KsPrtDtlCouTot_iItemPos
    ''''            as  Integer
    ''''
    '''' Purpose: Find position of one row in struc_KsPrtDtlCouTot array
    ''''
    '''' Inputs: sParam = "sPan_sSeq_iSz;sPan;sSeq;iSz"
    ''''         strucKsPrtDtlCouTot() array element 0-> max
    ''''
    '''' Outputs: integer
    ''''         -1 if item not found, otherwise array identifier
    ''''
    ''''*********************************************************************
    Public Function struc_KsPrtDtlCouTot_iItemPos(ByVal sParam As String, _
                                    ByRef strucKsPrtDtlCouTot() As struc_KsPrtDtlCouTot) As Integer

        Dim aryParam() As String
        Dim i As Integer

        struc_KsPrtDtlCouTot_iItemPos = -1

        ' Only the sPan_sSeq_iSz mode is handled; any other mode, or an empty array, returns -1.
        aryParam = Split(sParam, ";")

        For i = 0 To UBound(strucKsPrtDtlCouTot)
            Select Case aryParam(0)
                Case "sPan_sSeq_iSz"
                    ' iSz is compared as text through ToString, so the key must match its
                    ' formatting exactly: "5" matches 5 but "05" does not. sPan and sSeq must
                    ' match exactly, case included.
                    If (strucKsPrtDtlCouTot(i).sPan = aryParam(1) And _
                        strucKsPrtDtlCouTot(i).sSeq = aryParam(2) And _
                        strucKsPrtDtlCouTot(i).iSz.ToString = aryParam(3)) Then

                        struc_KsPrtDtlCouTot_iItemPos = i
                        Exit For
                    End If
            End Select
        Next i

    End Function

End Module
