' Converts program data between screen grids, delimited strings, a database and files, and the
' in-memory structure arrays. Grid rows become time entries with a printable label for each
' calculation code. Semicolon-keyed lookup functions return the first matching index or -1, and
' the grid copy uses one of them to read per-pan options. A '#'- and ';'-delimited size string is
' parsed into size records, with structure IDs fetched over an open OleDb connection. KNITPROG.CAT
' is read and written as fixed-length random-access records numbered by file slot, and program
' registers are reset to empty line tables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid
Imports System.Drawing.Printing
Imports System.IO

Partial Module basStrucCode

    ''' <summary>
    ''' Rebuilds strucTmMnt with one entry per grid row. Columns 0 to 4 fill pan, machine ID,
    ''' sequence, section and calculation code, and columns 5 to 5+iNos fill the size values, so the
    ''' grid must have at least iNos+6 columns. The code in column 4 then picks the label stored in
    ''' sCalcItemDescr.
    ''' </summary>
    Public Sub struc_TmMnt_Grd_to_Struc(ByVal iNos As Integer, _
                                        ByRef strucTmMnt() As struc_TmMnt, _
                                        ByRef strucTmCalcOpt() As struc_TmCalcOpt, _
                                        ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)

        Dim iTemp_A As Integer
        Dim iTemp_B As Integer
        Dim iTemp_C As Integer

        ' ReDim Preserve keeps the existing contents of entries that survive the resize. A grid
        ' with no rows gives an upper bound of -1, so the array is empty and the loop body never
        ' runs.
        ReDim Preserve strucTmMnt(grd.RowCount - 1)
        For iTemp_A = 0 To UBound(strucTmMnt)

            ' Sizes rSzVal to iNos+1 slots, indices 0 to iNos, which matches the copy loop at the
            ' end of the row.
            ReDim Preserve strucTmMnt(iTemp_A).rSzVal(iNos)

            ' The key "sPanRef;<pan>" makes the option lookup match on sPanRef. -1 means no option
            ' row exists for this pan, and only the SECT_MT_1 branch reads the result.
            iTemp_C = struc_TmCalcOpt_iItemPos("sPanRef;" & grd(iTemp_A, 0), _
                                               strucTmCalcOpt)

            strucTmMnt(iTemp_A).sPan = grd(iTemp_A, 0)
            strucTmMnt(iTemp_A).iTmMachID = grd(iTemp_A, 1)
            strucTmMnt(iTemp_A).iSeq = grd(iTemp_A, 2)
            strucTmMnt(iTemp_A).iSectNo = grd(iTemp_A, 3)
            strucTmMnt(iTemp_A).sCalcItemRef = grd(iTemp_A, 4)

            ' Codes not listed here fall to Case Else, so an unknown code is shown as its own
            ' text.
            Select Case grd(iTemp_A, 4)
                Case "SECT_MT_1"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "KNITTING"
                    ' When a matching option row has bUseMachSlow set, the label becomes "KNITTING
                    ' (SLOW)". Without a match it stays "KNITTING".
                    If iTemp_C <> -1 Then
                        If strucTmCalcOpt(iTemp_C).bUseMachSlow = True Then
                            strucTmMnt(iTemp_A).sCalcItemDescr = strucTmMnt(iTemp_A).sCalcItemDescr & " (SLOW)"
                        End If
                    End If
                Case "SECT_MT_2_FASH_ALL"
                    ' Only sequences 0 and 1 get a label here. Any other sequence leaves
                    ' sCalcItemDescr as it was: the previous label for a preserved row, or Nothing
                    ' for a new one.
                    Select Case strucTmMnt(iTemp_A).iSeq

                        Case 0
                            strucTmMnt(iTemp_A).sCalcItemDescr = "FASHIONING"
                        Case 1
                            strucTmMnt(iTemp_A).sCalcItemDescr = "FASH NECK"
                        Case Else

                    End Select

                ' Same sequence rule as the fashioning case above, with the labels for the variant
                ' that excludes CW.
                Case "SECT_MT_2_FASH_EXCL_CW"
                    Select Case strucTmMnt(iTemp_A).iSeq

                        Case 0
                            strucTmMnt(iTemp_A).sCalcItemDescr = "FASHIONING EX CW"
                        Case 1
                            strucTmMnt(iTemp_A).sCalcItemDescr = "FASH NECK EX CW"
                        Case Else

                    End Select


                Case "KT_ALL"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "TOT MC CYC"

                Case "KT_EXCL_CW"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "TOT MC CYC EX CW"

                Case "TOTAL"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "TOTAL"

                Case "TOTAL_EXCL_CW"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "TOTAL EX CW"

                Case "SYS_TM_RUN_ON"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "RUN ON"

                Case "SYS_TM_NK_FASH"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NECK FASH"

                Case "SYS_TM_OUTSIDE"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "OUTSIDE WK"

                Case "SYS_TM_DUM_DIP_NUM"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "DUMMY DIPS"

                Case "SYS_TM_SCL_MK1"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "MARK 1"

                Case "SYS_TM_SCL_MK2"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "MARKS 2"

                Case "SYS_TM_SCL_MK3"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "MARKS 3"

                Case "SYS_TM_SCL_MK4"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "MARKS 4"

                Case "SYS_TM_SCL_MK5"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "MARKS 5"

                Case "SYS_TM_PO_UA"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "PRESS OFF"

                Case "SYS_TM_WOOL_ACRY"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "WOOL/ACRYLIC"

                Case "SYS_TM_PRE_DOUB_RIB"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "PRE DOUBLED RIBS"

                Case "SYS_TM_SLOW_COU_TM"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "SLOW C/S"

                Case "SYS_TM_TURNAROUND"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "TURNAROUND"

                ' The four allowance totals have no separate label and display their code
                ' unchanged.
                Case "TOTAL_ALW_1", "TOTAL_EXCL_CW_ALW_1", "TOTAL_ALW_2", "TOTAL_EXCL_CW_ALW_2"
                    strucTmMnt(iTemp_A).sCalcItemDescr = grd(iTemp_A, 4)

                Case "SYS_TM_WIDE_FIN_NDL"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "WIDE FINISH"

                Case "SYS_TM_STR"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "STRIPES"

                Case "SYS_TM_STR2", "SYS_TM_STR3", "SYS_TM_STR4"
                    ' The label takes the last character of the code, so "SYS_TM_STR3" gives
                    ' "STRIPES 3 CLR".
                    strucTmMnt(iTemp_A).sCalcItemDescr = "STRIPES " & VB.Right(
                                                       grd(iTemp_A, 4), 1) & " CLR"

                Case "SYS_TM_RIB_TO_PLAIN_COU"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "RIB"

                Case "SYS_TM_NCI_S"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NCI DWELL TIME (S)"

                Case "SYS_TM_NCI_C"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NCI DWELL TIME (C)"

                Case "SYS_TM_NCI_0"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NCI DWELL TIME (0)"

                Case "SYS_TM_NCI_NO_MOV_TM"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NCI MOVEMENT TIME"

                Case "SYS_TM_NCI_NO_MOV"
                    strucTmMnt(iTemp_A).sCalcItemDescr = "NCI NO MOVEMENTS"

                Case Else
                    strucTmMnt(iTemp_A).sCalcItemDescr = grd(iTemp_A, 4)
            End Select

            ' Size b comes from grid column 5+b. Option Strict Off lets the cell value convert
            ' implicitly to the element type of rSzVal.
            For iTemp_B = 0 To iNos
                strucTmMnt(iTemp_A).rSzVal(iTemp_B) = grd(iTemp_A, 5 + iTemp_B)
            Next iTemp_B
        Next iTemp_A

    End Sub
    ''' <summary>
    ''' Linear search driven by sParam in the form "&lt;mode&gt;;&lt;value&gt;;...". The mode names
    ''' which fields must all match, and the function returns the first matching index, or -1 when
    ''' nothing matches or the mode is unknown.
    ''' </summary>
    Public Function struc_TmMnt_iItemPos(ByVal sParam As String, _
                                         ByRef strucTmMnt() As struc_TmMnt) As Integer

        Dim iTemp_A As Integer
        Dim iTemp_Return As Integer
        Dim sTemp_Param() As String


        iTemp_Return = -1
        sTemp_Param = VB.Split(sParam, ";")

        For iTemp_A = 0 To UBound(strucTmMnt)
            ' The mode is tested again for every element. sParam must carry as many values as the
            ' mode compares, or indexing sTemp_Param fails.
            Select Case sTemp_Param(0)
                'Option to find the first entry that matches the iTmMachID
                Case "iTmMachID"
                    ' iTmMachID is an integer compared with text. Under Option Strict Off the text
                    ' is converted and compared as a number, so "7" and "07" both match 7.
                    If strucTmMnt(iTemp_A).iTmMachID <> sTemp_Param(1) Then GoTo struc_TmMnt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmMnt_iItemPos_Complete

                    'Option to find the first entry that matches the Pan Ref on the calc file
                Case "sPan"
                    If strucTmMnt(iTemp_A).sPan <> sTemp_Param(1) Then GoTo struc_TmMnt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmMnt_iItemPos_Complete

                    'Option to find the first entry that matches the iTmMachID and Pan Ref on the calc file
                Case "iTmMachID_sPan"
                    ' Or evaluates every comparison, and a mismatch in any one field sends control
                    ' to the next element.
                    If strucTmMnt(iTemp_A).iTmMachID <> sTemp_Param(1) Or _
                       strucTmMnt(iTemp_A).sPan <> sTemp_Param(2) Then GoTo struc_TmMnt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmMnt_iItemPos_Complete

                    'Option to find the first entry that matches the iTmMachID and Pan Ref and the calc item ref on the calc file
                Case "iTmMachID_sPan_sCalcItemRef"
                    If strucTmMnt(iTemp_A).iTmMachID <> sTemp_Param(1) Or _
                       strucTmMnt(iTemp_A).sPan <> sTemp_Param(2) Or _
                       strucTmMnt(iTemp_A).sCalcItemRef <> sTemp_Param(3) Then GoTo struc_TmMnt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmMnt_iItemPos_Complete

                    'Option to find the first entry that matches the iTmMachID and Pan Ref and the iSeq and calc item ref on the calc file
                Case "iTmMachID_sPan_iSeq_sCalcItemRef"
                    ' The fields are expected in the order machine ID, pan, sequence, calculation
                    ' code, for example "iTmMachID_sPan_iSeq_sCalcItemRef;3;FRONT;0;SECT_MT_1".
                    If strucTmMnt(iTemp_A).iTmMachID <> sTemp_Param(1) Or _
                       strucTmMnt(iTemp_A).sPan <> sTemp_Param(2) Or _
                       strucTmMnt(iTemp_A).iSeq <> sTemp_Param(3) Or _
                       strucTmMnt(iTemp_A).sCalcItemRef <> sTemp_Param(4) Then GoTo struc_TmMnt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmMnt_iItemPos_Complete

            End Select
' Mismatches jump here to continue the scan, while matches jump past the loop so the first hit
' wins.
struc_TmMnt_iItemPos_Next:
        Next iTemp_A

struc_TmMnt_iItemPos_Complete:
        struc_TmMnt_iItemPos = iTemp_Return

    End Function
    ''' <summary>
    ''' Same search pattern over calculation options. "iPanPos" and "sPanRef" match one field, and
    ''' "iPanPosiSzPos" expects "iPanPosiSzPos;&lt;pan position&gt;;&lt;size position&gt;".
    ''' </summary>
    Public Function struc_TmCalcOpt_iItemPos(ByVal sParam As String, _
                                             ByRef strucTmCalcOpt() As struc_TmCalcOpt) As Integer

        Dim iTemp_A As Integer
        Dim iTemp_Return As Integer
        Dim sTemp_Param() As String

        iTemp_Return = -1
        sTemp_Param = VB.Split(sParam, ";")

        For iTemp_A = 0 To UBound(strucTmCalcOpt)
            Select Case sTemp_Param(0)
                Case "iPanPos"
                    If strucTmCalcOpt(iTemp_A).iPanPos <> sTemp_Param(1) Then GoTo struc_TmCalcOpt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmCalcOpt_iItemPos_Complete

                Case "sPanRef"
                    If strucTmCalcOpt(iTemp_A).sPanRef <> sTemp_Param(1) Then GoTo struc_TmCalcOpt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmCalcOpt_iItemPos_Complete

                Case "iPanPosiSzPos"
                    If strucTmCalcOpt(iTemp_A).iPanPos <> sTemp_Param(1) Or _
                                strucTmCalcOpt(iTemp_A).iSzPos <> sTemp_Param(2) Then GoTo struc_TmCalcOpt_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_TmCalcOpt_iItemPos_Complete

            End Select
struc_TmCalcOpt_iItemPos_Next:
        Next iTemp_A

struc_TmCalcOpt_iItemPos_Complete:
        struc_TmCalcOpt_iItemPos = iTemp_Return

    End Function

    ''' <summary>
    ''' Fills one record per size from sStrSzUsed, where sizes are separated by '#' and each holds
    ''' "&lt;size ID&gt;;&lt;size ref&gt;;&lt;structure ref&gt;;&lt;machine number&gt;". It then
    ''' sets iStruForSz to show how many consecutive sizes each structure serves.
    ''' </summary>
    Public Sub struc_RtStruDtlEdt_SzInfo_Load(ByVal sStrSzUsed As String, _
                                              ByRef strucRtStruDtlEdt_SzInfo() As struc_RtStruDtlEdt_SzInfo, _
                                              ByVal iNos As Integer, _
                                              ByVal sDvn As String, _
                                              ByRef cn As OleDb.OleDbConnection)

        Dim iTemp_A As Integer
        Dim iTemp_B As Integer
        Dim sTemp_SzInfo1() As String
        Dim sTemp_SzInfo2() As String

        sTemp_SzInfo1 = VB.Split(sStrSzUsed, "#")

        ' The array is resized to exactly the number of '#' segments.
        ReDim Preserve strucRtStruDtlEdt_SzInfo(UBound(sTemp_SzInfo1))

        For iTemp_A = 0 To UBound(sTemp_SzInfo1)
            sTemp_SzInfo2 = VB.Split(sTemp_SzInfo1(iTemp_A), ";")

            ' Each field is reset first, so entries without a structure keep zero IDs and counts
            ' instead of values from an earlier load.
            strucRtStruDtlEdt_SzInfo(iTemp_A).iSzID = 0
            strucRtStruDtlEdt_SzInfo(iTemp_A).sSzRef = ""
            strucRtStruDtlEdt_SzInfo(iTemp_A).sStruRef = ""
            strucRtStruDtlEdt_SzInfo(iTemp_A).iRtStruID = 0
            strucRtStruDtlEdt_SzInfo(iTemp_A).iStruForSz = 0
            strucRtStruDtlEdt_SzInfo(iTemp_A).iMachNum = 0


            strucRtStruDtlEdt_SzInfo(iTemp_A).iSzID = sTemp_SzInfo2(0)
            strucRtStruDtlEdt_SzInfo(iTemp_A).sSzRef = sTemp_SzInfo2(1)
            strucRtStruDtlEdt_SzInfo(iTemp_A).sStruRef = sTemp_SzInfo2(2)
            ' Only a size with a structure ref reads the fourth field and looks up its structure
            ' ID through get_iRtStru, so a size without one may omit the machine number.
            If strucRtStruDtlEdt_SzInfo(iTemp_A).sStruRef <> "" Then
                strucRtStruDtlEdt_SzInfo(iTemp_A).iMachNum = sTemp_SzInfo2(3)
                strucRtStruDtlEdt_SzInfo(iTemp_A).iRtStruID = _
                            get_iRtStru("D", _
                                    strucRtStruDtlEdt_SzInfo(iTemp_A).sStruRef, _
                                    strucRtStruDtlEdt_SzInfo(iTemp_A).iMachNum, _
                                    sDvn, _
                                    0, _
                                    cn)
            End If
        Next iTemp_A

        ' A first size ID of -1 means one entry stands for all sizes. Only entry 0 gets iNos, and
        ' the others keep 0.
        If strucRtStruDtlEdt_SzInfo(0).iSzID = -1 Then
            strucRtStruDtlEdt_SzInfo(0).iStruForSz = iNos
        Else
            ' The backward pass counts sizes until it reaches one with a structure ref, gives that
            ' count to it, and restarts. Example with four sizes and refs on 0 and 2: entry 2 gets
            ' 2 (sizes 2 and 3), entry 0 gets 2 (sizes 0 and 1), and entries 1 and 3 stay 0.
            iTemp_B = 0
            For iTemp_A = UBound(sTemp_SzInfo1) To 0 Step -1
                iTemp_B = iTemp_B + 1
                If strucRtStruDtlEdt_SzInfo(iTemp_A).sStruRef <> "" Then
                    strucRtStruDtlEdt_SzInfo(iTemp_A).iStruForSz = iTemp_B
                    iTemp_B = 0
                End If
            Next iTemp_A
        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed Ref of the GcItem row with the given ID. The ID is an integer, so it is
    ''' placed directly into the SQL text.
    ''' </summary>
    Private Function sGcItemRef(ByVal iGcItemId As Integer, _
                                ByRef cn As OleDb.OleDbConnection) As String

        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader

        Dim sTemp_Ref As String = ""
        Dim sTemp_sqlstr As String

        sTemp_sqlstr = "SELECT GcItem.Ref " _
                    & "FROM GcItem " _
                    & "WHERE GcItem.GcItemID = " & iGcItemId.ToString()


        cmd = New OleDb.OleDbCommand(sTemp_sqlstr, cn)
        ' ExecuteReader requires cn to be open. The reader is closed before returning so the
        ' connection can run the next command.
        dr = cmd.ExecuteReader()

        ' Each row read overwrites the value, so with several rows the last one wins, and with
        ' none the result is "".
        While (dr.Read() = True)
            sTemp_Ref = dr.Item(0).ToString.Trim
        End While
        dr.Close()

        sGcItemRef = sTemp_Ref

    End Function
    ''' <summary>
    ''' Same query and read pattern as sGcItemRef, returning the trimmed Descr column instead.
    ''' </summary>
    Private Function sGcItemDescr(ByVal iGcItemId As Integer, _
                              ByRef cn As OleDb.OleDbConnection) As String

        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader

        Dim sTemp_Descr As String = ""
        Dim sTemp_sqlstr As String

        sTemp_sqlstr = "SELECT GcItem.Descr " _
                    & "FROM GcItem " _
                    & "WHERE GcItem.GcItemID = " & iGcItemId.ToString()

        cmd = New OleDb.OleDbCommand(sTemp_sqlstr, cn)

        dr = cmd.ExecuteReader()

        While (dr.Read() = True)
            sTemp_Descr = dr.Item(0).ToString.Trim
        End While

        dr.Close()


        sGcItemDescr = sTemp_Descr

    End Function

    ''' <summary>
    ''' Returns the index of a row reset to empty values. iRow -99999 appends a row, 0 or a positive
    ''' number clears that row, and a negative number clears the row at its absolute value. For
    ''' example, -3 clears row 3.
    ''' </summary>
    Public Function struc_FloKnitDir_AddRowClear(ByVal iRow As Integer, _
                                                 ByRef strucFloKnitDir() As struc_FloKnitDir) As Integer

        If iRow = -99999 Then

            ' Reuses a lone blank entry instead of appending, so the single placeholder left by
            ' struc_FloKnitDir_Load becomes the first real row. A Nothing name compares equal to
            ' "" in Visual Basic.
            If UBound(strucFloKnitDir) = 0 And strucFloKnitDir(0).sNameDescr = "" Then
                iRow = 0
            Else
                ' Appending grows the array by one, and the new last index becomes the row to
                ' clear.
                ReDim Preserve strucFloKnitDir(UBound(strucFloKnitDir) + 1)
                iRow = UBound(strucFloKnitDir)
            End If
        ElseIf iRow = 0 Then

        ElseIf iRow < 0 Then
            iRow = -iRow
        End If

        ' iFileNumber -1 marks a row that has no record slot in the catalogue file yet.
        strucFloKnitDir(iRow).iNameLen = 0
        strucFloKnitDir(iRow).sNameDescr = ""
        strucFloKnitDir(iRow).iFileNumber = -1

        struc_FloKnitDir_AddRowClear = iRow

    End Function
    ''' <summary>
    ''' Rewrites KNITPROG.CAT in sPath as fixed-length records, placing each entry at record number
    ''' iFileNumber, starting from 1. Every unused slot up to 64 is written as a blank record. The
    ''' entries must be in ascending iFileNumber order, because gaps are filled only forward from
    ''' one entry to the next.
    ''' </summary>
    Public Sub struc_FloKnitDir_Save(ByVal sPath As String, _
                                     ByRef strucFloKnitDir() As struc_FloKnitDir)

        Dim iTemp_B As Integer
        Dim iTemp_C As Integer
        Dim iTemp_File As Integer
        Dim udtTemp_SaveStru As struc_FloKnitDir_Single

        iTemp_File = FreeFile()

        udtTemp_SaveStru.sNameLen = ""
        udtTemp_SaveStru.sNameDescr = ""

        ' Deleting first ensures that no record from the previous file survives beyond what this
        ' pass writes.
        If System.IO.File.Exists(sPath & "KNITPROG.CAT") = True Then
            System.IO.File.Delete(sPath & "KNITPROG.CAT")
        End If
        FileOpen(iTemp_File, sPath & "KNITPROG.CAT", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(udtTemp_SaveStru))
        For iTemp_B = 0 To UBound(strucFloKnitDir)
            ' Blank records fill slots 1 to iFileNumber-1 before the first entry. For example, a
            ' first entry at slot 3 writes blanks to 1 and 2.
            If iTemp_B = 0 And strucFloKnitDir(iTemp_B).iFileNumber > 1 Then
                udtTemp_SaveStru.sNameLen = Chr(0)
                udtTemp_SaveStru.sNameDescr = " ".PadRight(20)
                For iTemp_C = 1 To strucFloKnitDir(iTemp_B).iFileNumber - 1
                    FilePut(iTemp_File, udtTemp_SaveStru, iTemp_C)
                Next iTemp_C
            End If

            ' Each record holds one character whose code is the trimmed name length, followed by
            ' the name padded to 20. A blank record uses Chr(0), which struc_FloKnitDir_Load
            ' treats as an empty slot.
            udtTemp_SaveStru.sNameLen = Chr(strucFloKnitDir(iTemp_B).sNameDescr.TrimEnd.Length)
            udtTemp_SaveStru.sNameDescr = strucFloKnitDir(iTemp_B).sNameDescr.TrimEnd.PadRight(20)
            FilePut(iTemp_File, udtTemp_SaveStru, strucFloKnitDir(iTemp_B).iFileNumber)

            If iTemp_B <> UBound(strucFloKnitDir) Then
                ' For consecutive entries at slots 3 and 6, blanks go to 4 and 5. If the next
                ' number is not higher, the For loop does not run.
                If strucFloKnitDir(iTemp_B).iFileNumber + 1 <> strucFloKnitDir(iTemp_B + 1).iFileNumber Then
                    udtTemp_SaveStru.sNameLen = Chr(0)
                    udtTemp_SaveStru.sNameDescr = " ".PadRight(20)
                    For iTemp_C = strucFloKnitDir(iTemp_B).iFileNumber + 1 To strucFloKnitDir(iTemp_B + 1).iFileNumber - 1
                        FilePut(iTemp_File, udtTemp_SaveStru, iTemp_C)
                    Next iTemp_C
                End If
            Else
                ' After the last entry, blanks pad the file through slot 64. An entry at slot 64
                ' or above adds nothing.
                If strucFloKnitDir(iTemp_B).iFileNumber < 64 Then
                    udtTemp_SaveStru.sNameLen = Chr(0)
                    udtTemp_SaveStru.sNameDescr = " ".PadRight(20)
                    For iTemp_C = strucFloKnitDir(iTemp_B).iFileNumber + 1 To 64
                        FilePut(iTemp_File, udtTemp_SaveStru, iTemp_C)
                    Next iTemp_C
                End If
            End If
        Next iTemp_B
        FileClose(iTemp_File)

    End Sub

    ''' <summary>
    ''' Reads every record of KNITPROG.CAT and adds one entry per non-blank slot, recording the slot
    ''' number in iFileNumber. The entries therefore come out in ascending slot order, which is the
    ''' order struc_FloKnitDir_Save needs.
    ''' </summary>
    Public Sub struc_FloKnitDir_Load(ByVal sPath As String, _
                                     ByRef strucFloKnitDir() As struc_FloKnitDir)
        Dim iTemp_A As Integer
        Dim iTemp_B As Integer
        Dim iTemp_File As Integer
        Dim iTemp_MaxFiles As Integer
        Dim udtTemp_LoadStru As struc_FloKnitDir_Single

        ' Starts from one empty entry, which struc_FloKnitDir_AddRowClear reuses for the first
        ' record found.
        ReDim strucFloKnitDir(0)

        iTemp_File = FreeFile()
        udtTemp_LoadStru.sNameLen = ""
        udtTemp_LoadStru.sNameDescr = ""


        If System.IO.File.Exists(sPath & "KNITPROG.CAT") = True Then
            FileOpen(iTemp_File, sPath & "KNITPROG.CAT", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(udtTemp_LoadStru))
            ' The record count is the file length divided by the record length of
            ' struc_FloKnitDir_Single. The quotient is converted to Integer.
            iTemp_MaxFiles = FileLen(sPath & "KNITPROG.CAT") / Len(udtTemp_LoadStru)
            For iTemp_A = 1 To iTemp_MaxFiles
                FileGet(iTemp_File, udtTemp_LoadStru, iTemp_A)
                ' A non-zero length character marks a used slot. Blank records written with Chr(0)
                ' are skipped.
                If Asc(udtTemp_LoadStru.sNameLen) > 0 Then
                    iTemp_B = struc_FloKnitDir_AddRowClear(-99999, strucFloKnitDir)
                    strucFloKnitDir(iTemp_B).iNameLen = Asc(udtTemp_LoadStru.sNameLen)
                    ' The name is stored as read, still padded to 20, so lookups compare it after
                    ' TrimEnd.
                    strucFloKnitDir(iTemp_B).sNameDescr = udtTemp_LoadStru.sNameDescr
                    strucFloKnitDir(iTemp_B).iFileNumber = iTemp_A
                End If
            Next iTemp_A
            FileClose(iTemp_File)
        Else
            ' With no file, the result is a single entry with iFileNumber -1, the same as a
            ' cleared row.
            ReDim Preserve strucFloKnitDir(0)
            strucFloKnitDir(0).iFileNumber = -1
        End If

    End Sub
    ''' <summary>
    ''' Searches the catalogue entries by name using the "&lt;mode&gt;;&lt;name&gt;" format. It
    ''' returns the matching index, the insert position for a new name, or -1 when nothing applies.
    ''' </summary>
    Public Function struc_FloKnitDir_iItemPos(ByVal sParam As String, _
                                              ByRef strucFloKnitDir() As struc_FloKnitDir) As Integer

        Dim iTemp_A As Integer
        Dim iTemp_Return As Integer
        Dim sTemp_Param() As String

        iTemp_Return = -1
        sTemp_Param = VB.Split(sParam, ";")

        For iTemp_A = 0 To UBound(strucFloKnitDir)
            Select Case sTemp_Param(0)
                Case "sNameDescr"
                    ' The stored name is trimmed only at the end before the exact comparison.
                    If strucFloKnitDir(iTemp_A).sNameDescr.TrimEnd <> sTemp_Param(1) Then GoTo struc_FloKnitDir_iItemPos_Next
                    iTemp_Return = iTemp_A
                    GoTo struc_FloKnitDir_iItemPos_Complete

                Case "sNameDescr_Ins" ' Idea behind this is as follows, pass in:-
                    '                       "sNameDescr_Ins";<new name>
                    '                   where <new name> is the name to find the place to insert it into the strucFloKnitDir()
                    'check for the new name being less than the current pointer position
                    If sTemp_Param(1) < strucFloKnitDir(iTemp_A).sNameDescr.TrimEnd Then
                        ' Example: for stored names ALPHA and DELTA, the name BETA returns 1 and
                        ' ZULU returns 2, one past the last index. A name equal to an existing one
                        ' is not less than it, so it lands after that entry.
                        iTemp_Return = iTemp_A
                        GoTo struc_FloKnitDir_iItemPos_Complete
                        'Last check is when no suitable space has been found, so put it into the last nos in the array
                    ElseIf iTemp_A = UBound(strucFloKnitDir) Then
                        iTemp_Return = iTemp_A + 1
                        GoTo struc_FloKnitDir_iItemPos_Complete
                    End If

            End Select
struc_FloKnitDir_iItemPos_Next:
        Next iTemp_A

struc_FloKnitDir_iItemPos_Complete:
        struc_FloKnitDir_iItemPos = iTemp_Return

    End Function

    ''' <summary>
    ''' Resets program registers to empty line tables. iReg -1 resizes the array to six registers (0
    ''' to 5) and clears all of them, while any other value clears only that register, which must
    ''' already exist.
    ''' </summary>
    Public Sub struc_FloKnitProgLine_Clear(ByVal iReg As Integer, _
                                       ByRef strucFloKnitProg() As struc_FloKnitProg)
        Dim iTemp_A As Integer
        Dim ITemp_B As Integer
        Dim ITemp_C As Integer
        Dim ITemp_Reg_First As Integer
        Dim ITemp_Reg_Last As Integer

        If iReg = -1 Then ' clear all registers
            ReDim Preserve strucFloKnitProg(5)
            ITemp_Reg_First = 0
            ITemp_Reg_Last = 5
        Else
            ITemp_Reg_First = iReg
            ITemp_Reg_Last = iReg
        End If


        For iTemp_A = ITemp_Reg_First To ITemp_Reg_Last
            ReDim Preserve strucFloKnitProg(iTemp_A).sLine(pub_co_FloKnit_MaxLine)
            ' iLinesUsed -1 means no line of the register is in use.
            strucFloKnitProg(iTemp_A).iLinesUsed = -1
            For ITemp_B = 0 To pub_co_FloKnit_MaxLine
                strucFloKnitProg(iTemp_A).sLine(ITemp_B).iCou = 0
                strucFloKnitProg(iTemp_A).sLine(ITemp_B).iRep = 0
                ' bA1 belongs to the register, not to a line, so assigning it on every line pass
                ' still leaves one False value per register.
                strucFloKnitProg(iTemp_A).bA1 = False
                ' Each line gets 15 function slots, indices 0 to 14, all set to empty strings.
                ReDim Preserve strucFloKnitProg(iTemp_A).sLine(ITemp_B).sFunc(14)
                For ITemp_C = 0 To 14
                    strucFloKnitProg(iTemp_A).sLine(ITemp_B).sFunc(ITemp_C) = ""
                Next ITemp_C
            Next ITemp_B
        Next iTemp_A

    End Sub

End Module
