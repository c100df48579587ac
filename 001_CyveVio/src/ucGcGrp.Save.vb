' Runs the save-and-move workflow for the characteristic editor: a characteristic is picked from
' one of three grids (main `grdGcGrp`, panel `grdGcGrpPan`, size `grdGcGrpSz`), edited on the
' second tab in `grdSel` or `grdTxt`, then written back and left for the previous or next
' characteristic. `grd_BeforeColEdit` opens the editor and sets the shared `pub_iGrdForSel` and
' `pub_iGc_Row`. The save handlers, `saveToGrd` and `saveMove` then depend on those two values.
' `saveMove` finds the neighbouring characteristic in the order main, panel, size. It can either
' only report that characteristic's name, for button tooltips, or also open it.
Option Strict Off
Option Explicit On
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports C1.Win.C1Command
Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Direction 0 matches no case in `saveMove`, so a plain save writes the values and returns to
    ''' the detail tab (tab index 0) instead of opening another characteristic.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        cmdSave_Code("S")
    End Sub

    ''' <summary>
    ''' Saves, then opens the next characteristic, which may sit in the next visible grid.
    ''' </summary>
    Private Sub cmdSaveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveNext.Click
        cmdSave_Code("N")
    End Sub

    ''' <summary>
    ''' Maps the type code to a direction (N = 1, P = -1, S = 0). It checks that a required
    ''' characteristic has a value and handles an inherited value. It then saves and moves, moves
    ''' without saving, or shows an error. Any other code leaves `iDir` at 0, which behaves like
    ''' "S".
    ''' </summary>
    Private Sub cmdSave_Code(ByVal sType As String)
        Dim iDir As Integer
        Dim sNextWhat As String = ""
        Select Case sType
            Case "N" : iDir = 1
            Case "P" : iDir = -1
            Case "S" : iDir = 0
        End Select
        Dim bNeedComplete As Boolean = False
        Dim i As Integer

        ' A required characteristic counts as complete once the editor holds any non-blank text in
        ' column 0 of `grdTxt`, or once a row of `grdSel` has "1" in column 2. The grid checked
        ' follows the same `MK6Info` rule that `grd_BeforeColEdit` uses to choose which editor to
        ' show. A characteristic that is not required is always treated as complete.
        If pub_Gc(pub_iGc_Row).Req = "1" Then
            If pub_Gc(pub_iGc_Row).MK6Info = "" Then
                For i = 0 To grdTxt.RowCount - 1
                    If grdTxt(i, 0).ToString().Trim() <> "" Then
                        bNeedComplete = True
                        Exit For
                    End If
                Next
            Else
                For i = 0 To grdSel.RowCount - 1
                    If grdSel(i, 2) = "1" Then
                        bNeedComplete = True
                        Exit For
                    End If
                Next
            End If
        Else
            bNeedComplete = True
        End If

        ' Column 3 of the current row in the active grid holds an inheritance code. Grid numbers:
        ' 0 is main, 2 is panel, 1 is size.
        Dim sInherit As String = ""
        Select Case pub_iGrdForSel
            Case 0 : sInherit = grdGcGrp(grdGcGrp.Row, 3)
            Case 2 : sInherit = grdGcGrpPan(grdGcGrpPan.Row, 3)
            Case 1 : sInherit = grdGcGrpSz(grdGcGrpSz.Row, 3)
        End Select
        If sInherit <> "" Then
            Dim sErr As String = lngReturnTxt(My.Settings.lng, 560, pub_cn) & " "
            ' The warning joins text 560 with a phrase chosen by the code (SC, KS or RS). Any
            ' other non-empty code gets text 560 alone.
            Select Case sInherit
                Case "SC" : sErr = sErr & lngReturnTxt(My.Settings.lng, 36, pub_cn)
                Case "KS" : sErr = sErr & lngReturnTxt(My.Settings.lng, 43, pub_cn)
                Case "RS" : sErr = sErr & lngReturnTxt(My.Settings.lng, 32, pub_cn)
            End Select

            ' Answering Yes clears the code in the grid cell and in `sInherit`, so the normal save
            ' path below runs. Answering No keeps the code, and the move then happens without
            ' saving.
            If MsgBox(sErr, vbYesNo + vbCritical, lngReturnTxt(My.Settings.lng, 12, pub_cn)) = vbYes Then
                sInherit = ""
                Select Case pub_iGrdForSel
                    Case 0 : grdGcGrp(grdGcGrp.Row, 3) = ""
                    Case 2 : grdGcGrpPan(grdGcGrpPan.Row, 3) = ""
                    Case 1 : grdGcGrpSz(grdGcGrpSz.Row, 3) = ""
                End Select
            End If
        End If

        ' Saving needs both a complete value and no remaining inheritance. With inheritance kept,
        ' the move is done without writing anything. Otherwise the required-value message (text
        ' 561) is shown and the editor stays open.
        If bNeedComplete And sInherit = "" Then
            saveToGrdGc()
            sNextWhat = saveMove(iDir, True)
        ElseIf sInherit <> "" Then
            saveMove(iDir, True)
        Else
            MsgBox(lngReturnTxt(My.Settings.lng, 561, pub_cn), MsgBoxStyle.Critical, lngReturnTxt(My.Settings.lng, 8, pub_cn))
        End If

    End Sub

    ''' <summary>
    ''' Finds the characteristic before (`iDir` -1) or after (`iDir` 1) the current one and returns
    ''' the text in its column 2, or "" when none exists. A characteristic spans consecutive rows
    ''' sharing the same column 0 value. When `bProcMove` is True it also opens that characteristic
    ''' in the editor. Otherwise it only reports the name, which `grd_BeforeColEdit` uses for the
    ''' button tooltips.
    ''' </summary>
    Private Function saveMove(ByVal iDir As Integer, ByVal bProcMove As Boolean) As String
        Dim bGrdGcVis As Boolean = False
        Dim bGrdGcPanVis As Boolean = False

        Dim iRow1 As Integer = -1
        Dim iPanRow1 As Integer = -1
        Dim iSzRow1 As Integer = -1
        Dim iRowX As Integer = -1
        Dim bGotWk As Boolean = False
        Dim sWhat As String = ""


        ' Any `iDir` other than -1 or 1 leaves every row index at -1. The result is then "" and,
        ' when moving, the detail tab is shown.
        Select Case iDir
            Case -1
                If pub_iGrdForSel = 0 Then
                    ' On the main grid, row 0 has nothing before it, and the main grid is first in
                    ' the order. So there is no target.
                    If grdGcGrp.Row = 0 Then
                        bGotWk = False
                    Else
                        iRowX = CInt(grdGcGrp(grdGcGrp.Row, 0))
                        iRow1 = grdGcGrp.Row
                        ' Walks upward until column 0 changes, which stops on the last row of the
                        ' previous characteristic. `grd_BeforeColEdit` gathers all rows with that
                        ' id, so any row of the group works. If row 0 still has the same id, the
                        ' grid has run out (`bGotWk`). Example: ids 5,5,7,7 with the current row 3
                        ' stop at row 1, the second row with id 5.
                        Do
                            iRow1 = iRow1 - 1
                            If iRowX <> grdGcGrp(iRow1, 0) Then
                                Exit Do
                            ElseIf iRow1 = 0 And iRowX = grdGcGrp(iRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                ElseIf pub_iGrdForSel = 2 Then
                    If grdGcGrpPan.Row = 0 Then
                        bGotWk = True
                    Else
                        iRowX = CInt(grdGcGrpPan(grdGcGrpPan.Row, 0))
                        iPanRow1 = grdGcGrpPan.Row
                        Do
                            iPanRow1 = iPanRow1 - 1
                            If iRowX <> grdGcGrpPan(iPanRow1, 0) Then
                                Exit Do
                            ElseIf iPanRow1 = 0 And iRowX = grdGcGrpPan(iPanRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                ElseIf pub_iGrdForSel = 1 Then
                    If grdGcGrpSz.Row = 0 Then
                        bGotWk = True
                    Else
                        iRowX = CInt(grdGcGrpSz(grdGcGrpSz.Row, 0))
                        iSzRow1 = grdGcGrpSz.Row
                        Do
                            iSzRow1 = iSzRow1 - 1
                            If iRowX <> grdGcGrpSz(iSzRow1, 0) Then
                                Exit Do
                            ElseIf iSzRow1 = 0 And iRowX = grdGcGrpSz(iSzRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                End If
                ' Going backward, the order is size, then panel, then main. The search lands on
                ' the last row of the nearest earlier visible grid. From the main grid nothing is
                ' set, so the result is "".
                If bGotWk Then
                    iRow1 = -1 : iPanRow1 = -1 : iSzRow1 = -1
                    If pub_iGrdForSel = 1 Then
                        If grdGcGrpPan.Visible Then
                            iPanRow1 = grdGcGrpPan.RowCount - 1
                        ElseIf grdGcGrp.Visible Then
                            iRow1 = grdGcGrp.RowCount - 1
                        Else
                            bGotWk = False
                        End If
                    ElseIf pub_iGrdForSel = 2 Then
                        If grdGcGrp.Visible Then
                            iRow1 = grdGcGrp.RowCount - 1
                        Else
                            bGotWk = False
                        End If
                    End If

                End If
            Case 1
                If pub_iGrdForSel = 0 Then
                    If grdGcGrp.Row = grdGcGrp.RowCount - 1 Then
                        bGotWk = True
                    Else
                        iRowX = CInt(grdGcGrp(grdGcGrp.Row, 0))
                        iRow1 = grdGcGrp.Row
                        Do
                            iRow1 = iRow1 + 1
                            If iRowX <> grdGcGrp(iRow1, 0) Then
                                Exit Do
                            ElseIf iRow1 = grdGcGrp.RowCount - 1 And iRowX = grdGcGrp(iRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                ElseIf pub_iGrdForSel = 2 Then
                    If grdGcGrpPan.Row = grdGcGrpPan.RowCount - 1 Then
                        bGotWk = True
                    Else
                        iRowX = CInt(grdGcGrpPan(grdGcGrpPan.Row, 0))
                        iPanRow1 = grdGcGrpPan.Row
                        Do
                            iPanRow1 = iPanRow1 + 1
                            If iRowX <> grdGcGrpPan(iPanRow1, 0) Then
                                Exit Do
                            ElseIf iPanRow1 = grdGcGrpPan.RowCount - 1 And iRowX = grdGcGrpPan(iPanRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                ElseIf pub_iGrdForSel = 1 Then
                    ' The size grid is last in the order, so its last row has nothing after it.
                    If grdGcGrpSz.Row = grdGcGrpSz.RowCount - 1 Then
                        bGotWk = False
                    Else
                        iRowX = CInt(grdGcGrpSz(grdGcGrpSz.Row, 0))
                        iSzRow1 = grdGcGrpSz.Row
                        Do
                            iSzRow1 = iSzRow1 + 1
                            If iRowX <> grdGcGrpSz(iSzRow1, 0) Then
                                Exit Do
                            ElseIf iSzRow1 = grdGcGrpSz.RowCount - 1 And iRowX = grdGcGrpSz(iSzRow1, 0) Then
                                bGotWk = True
                                Exit Do
                            End If
                        Loop
                    End If
                End If
                ' Going forward, the order is main, then panel, then size, and the search starts
                ' at row 0 of the next visible grid. The run-out grid's row still belongs to the
                ' current characteristic, so it is dropped first.
                If bGotWk Then
                    iRow1 = -1 : iPanRow1 = -1 : iSzRow1 = -1
                    If pub_iGrdForSel = 0 Then
                        If grdGcGrpPan.Visible Then
                            iPanRow1 = 0
                        ElseIf grdGcGrpSz.Visible Then
                            iSzRow1 = 0
                        Else
                            bGotWk = False
                        End If
                    ElseIf pub_iGrdForSel = 2 Then
                        If grdGcGrpSz.Visible Then
                            iSzRow1 = 0
                        Else
                            bGotWk = False
                        End If
                    End If
                End If
        End Select

        ' The first row index that is set decides the grid. The code above sets at most one of the
        ' three.
        If iRow1 <> -1 Then
            sWhat = grdGcGrp(iRow1, 2).ToString().Trim()
        ElseIf iPanRow1 <> -1 Then
            sWhat = grdGcGrpPan(iPanRow1, 2).ToString().Trim()
        ElseIf iSzRow1 <> -1 Then
            sWhat = grdGcGrpSz(iSzRow1, 2).ToString().Trim()
        End If
        ' `grd_BeforeColEdit` reloads the editor for the target row and resets `pub_iGrdForSel`
        ' and `pub_iGc_Row` to it. It also calls this function again with `bProcMove` False to
        ' refresh the buttons.
        If bProcMove Then
            Dim iMoveGrd As Integer = -1
            If iRow1 <> -1 Then
                grdGcGrp.Row = iRow1
                grd_BeforeColEdit(0, grdGcGrp)
                ' `iMoveGrd` 1 or 2 is set only when the editor grid left visible does not match
                ' the target's `MK6Info`. Otherwise it stays -1 and no tab code below runs.
                If pub_Gc(grdGcGrp(grdGcGrp.Row, 0)).MK6Info <> "" And grdTxt.Visible Then
                    iMoveGrd = 1
                ElseIf pub_Gc(grdGcGrp(grdGcGrp.Row, 0)).MK6Info = "" And grdSel.Visible Then
                    iMoveGrd = 2
                End If
            ElseIf iPanRow1 <> -1 Then
                grdGcGrpPan.Row = iPanRow1
                grd_BeforeColEdit(2, grdGcGrpPan)
                If pub_Gc(grdGcGrpPan(grdGcGrpPan.Row, 0)).MK6Info <> "" And grdTxt.Visible Then
                    iMoveGrd = 1
                ElseIf pub_Gc(grdGcGrpPan(grdGcGrpPan.Row, 0)).MK6Info = "" And grdSel.Visible Then
                    iMoveGrd = 2
                End If
            ElseIf iSzRow1 <> -1 Then
                grdGcGrpSz.Row = iSzRow1
                grd_BeforeColEdit(1, grdGcGrpSz)
                If pub_Gc(grdGcGrpSz(grdGcGrpSz.Row, 0)).MK6Info <> "" And grdTxt.Visible Then
                    iMoveGrd = 1
                ElseIf pub_Gc(grdGcGrpSz(grdGcGrpSz.Row, 0)).MK6Info = "" And grdSel.Visible Then
                    iMoveGrd = 2
                End If
            Else
                ' No target: `iMoveGrd` 0 returns to the detail tab (index 0) and locks the edit
                ' tab.
                iMoveGrd = 0
            End If

            pub_grdYItem_LastRow = -2
            pub_grdYItem_Row = -2

            ' Case 1 shows `grdSel` and case 2 shows `grdTxt`. Both keep the edit tab and lock the
            ' detail tab.
            Select Case iMoveGrd
                Case 0
                    tabPgGcDtl.Enabled = True
                    tabPg.SelectedIndex = iMoveGrd
                    tabPgGcEdt.Enabled = False
                    resize_grids()
                    resize_AllCols()
                    RaiseEvent ucGcGrpTabChange(0)
                Case 1
                    tabPgGcEdt.Enabled = True
                    tabPg.SelectedIndex = 1
                    grdTxt.Visible = False
                    grdSel.Visible = True
                    tabPgGcDtl.Enabled = False
                    RaiseEvent ucGcGrpTabChange(1)
                Case 2
                    tabPgGcEdt.Enabled = True
                    tabPg.SelectedIndex = 1
                    grdSel.Visible = False
                    grdTxt.Visible = True
                    tabPgGcDtl.Enabled = False
                    RaiseEvent ucGcGrpTabChange(1)
            End Select
            ' Focus moves to the target grid only when the search crossed into another grid.
            If bGotWk Then
                If iRow1 <> -1 Then
                    grdGcGrp.Focus()
                ElseIf iPanRow1 <> -1 Then
                    grdGcGrpPan.Focus()
                ElseIf iSzRow1 <> -1 Then
                    grdGcGrpSz.Focus()
                End If
            End If
            ' Keeps the button panel 2 pixels below whichever editor grid is visible.
            If tabPg.SelectedIndex = 1 Then
                If grdSel.Visible Then
                    panButSel.Top = grdSel.Top + grdSel.Height + 2
                Else
                    panButSel.Top = grdTxt.Top + grdTxt.Height + 2
                End If
            End If
        End If
        Return sWhat
    End Function

    ''' <summary>
    ''' Picks the grid that matches `pub_iGrdForSel` as set by the last `grd_BeforeColEdit`.
    ''' </summary>
    Private Sub saveToGrdGc()
        Select Case pub_iGrdForSel
            Case 0 : saveToGrd(0, grdGcGrp)
            Case 2 : saveToGrd(2, grdGcGrpPan)
            Case 1 : saveToGrd(1, grdGcGrpSz)
        End Select
    End Sub

    ''' <summary>
    ''' Rewrites the stored values for the characteristic in the grid's current row from the rows of
    ''' `grdYItem`. Column 3 of each `grdYItem` row holds value pairs separated by ";". Column 4
    ''' holds one entry per index. `set_gc_SingleRow` is called once per index, and each call gets
    ''' one joined string of column 4 entries and one of column 3 pairs.
    ''' </summary>
    Private Sub saveToGrd(ByVal iGrd As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Dim iSzNo As Integer
        Dim iRow As Integer
        Dim bFirst As Boolean = True
        ' Converting through `CDbl` lets a numeric text with decimals, such as "3.0", become the
        ' integer id 3.
        Dim iGcNo As Integer = CInt(CDbl(grd.Columns(0).Value.ToString()))
        ' Called with the current `grdYItem` row and -1 before any cell is read, for whichever
        ' editor is showing.
        If grdSel.Visible Then
            grdSel_Select(grdYItem.Row, -1)
        ElseIf grdTxt.Visible Then
            grdTxt_Select(grdYItem.Row, -1)
        End If

        set_gc_Clear(iGcNo, grd)

        ' `iUBd` becomes the largest upper index among the ";" lists in column 4. Blank cells are
        ' skipped because `Split` on "" still returns one element. If every cell is blank, `iUBd`
        ' stays -1 and nothing is written after the clear.
        Dim iUBd As Integer = -1
        For iRow = 0 To grdYItem.RowCount - 1
            Dim sAry() As String = Split(grdYItem(iRow, 4), ";")
            If UBound(sAry) > iUBd And grdYItem(iRow, 4) <> "" Then iUBd = UBound(sAry)
        Next

        Dim sSel As String = ""
        Dim sSz As String = ""
        Dim sItem As String
        Dim sValuesSel() As String
        Dim sValuesSz() As String

        ' Example: row A has column 3 "a;b;c;d" and column 4 "x;y"; row B has column 3 "" and
        ' column 4 "z". `iUBd` is 1. For index 0 the strings are "x;z" and "a;b;;". For index 1,
        ' row B has no entry, so the message box appears and the strings are "y;" and "c;d;;".
        For iSzNo = 0 To iUBd
            sSel = ""
            sSz = ""
            bFirst = True
            For iRow = 0 To grdYItem.RowCount - 1
                ' A blank column 3 becomes ";" so that `Split` gives two empty strings. Index 0
                ' then still finds a pair.
                If grdYItem(iRow, 3).ToString().Trim() = "" Then
                    sItem = ";"
                Else
                    sItem = grdYItem(iRow, 3).ToString().Trim()
                End If
                sValuesSel = Split(sItem, ";")
                If grdYItem(iRow, 4).ToString().Trim() = "" Then
                    sItem = ""
                Else
                    sItem = grdYItem(iRow, 4).ToString().Trim()
                End If
                sValuesSz = Split(sItem, ";")
                If bFirst Then
                    bFirst = False
                Else
                    sSel += ";"
                    sSz += ";"
                End If
                If iSzNo <= UBound(sValuesSz) Then
                    sSel = sSel & sValuesSz(iSzNo)
                    sSz = sSz & sValuesSel(iSzNo * 2) & ";" & sValuesSel(iSzNo * 2 + 1)
                Else
                    MsgBox("Multiple empty for size or panel needs checking")
                    sSel = sSel & ""
                    sSz = sSz & ";"
                End If
            Next
            ' `sSel` carries the column 4 entries and `sSz` the column 3 pairs, despite the array
            ' names.
            set_gc_SingleRow(iGcNo, iGrd, "NOUPDATE", sSel, sSz, grd)
        Next
    End Sub

    ''' <summary>
    ''' Opens the editor for the characteristic in the given grid's current row. It records the grid
    ''' and id in the shared fields and builds `sTag` (the current values) and `sPanEtc` (column
    ''' captions) for `load_grdYItem`. It then shows the `MK6Info`-dependent editor, sets the
    ''' caption and updates the previous and next buttons.
    ''' </summary>
    Private Sub grd_BeforeColEdit(ByVal iGrd As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Dim sTag As String = ""
        Dim sPanEtc As String = ""
        Dim iCount As Integer = 0
        Dim strMsgBot As String
        Dim bFirst As Boolean = True
        Dim d, c, c2 As Integer
        ' These must be set first: `saveMove`, `saveToGrdGc` and `cmdSave_Code` all read them.
        pub_iGrdForSel = iGrd
        pub_iGc_Row = grd(grd.Row, 0)
        ' For each row with the current id, the visible cells from column 4 through the
        ' second-to-last column are joined with ";". After the `For` loop, `d` equals
        ' `Columns.Count` - 1, so the last column's value is appended when present. Otherwise
        ' `iCount` * 2 separators are added.
        For c = 0 To grd.RowCount - 1
            If grd(c, 0).ToString().Trim() = grd.Columns(0).Value.ToString().Trim() Then
                For d = 4 To grd.Columns.Count - 2
                    If grd.Splits(1).DisplayColumns(d).Visible Then
                        If bFirst Then
                            bFirst = False : Else : sTag = sTag & ";"
                        End If
                        sTag = sTag & grd(c, d).ToString().Trim()
                        iCount = iCount + 1
                    End If
                Next d
                If grd(c, grd.Columns.Count - 1).ToString().Trim() <> "" Then
                    sTag = sTag & ";" & grd(c, d).ToString().Trim()
                Else
                    sTag = sTag & StrDup(iCount * 2, ";")
                End If
            End If
        Next c

        bFirst = True
        ' Non-main grids pass each visible column from 4 onward as "caption;-1;-1". Two visible
        ' columns A and B give "A;-1;-1;B;-1;-1".
        If iGrd = 0 Then
            sPanEtc = ""
        Else
            For c2 = 4 To grd.Columns.Count - 1
                If grd.Splits(1).DisplayColumns(c2).Visible Then
                    If bFirst Then
                        bFirst = False : Else : sPanEtc = sPanEtc & ";"
                    End If
                    sPanEtc = sPanEtc & grd.Columns(c2).Caption & ";-1;-1"
                End If
            Next
        End If

        ' `pub_bLoadedSel` stays False while the editor grids are reloaded and is set True again
        ' at the end.
        pub_bLoadedSel = False
        tabPgGcEdt.Enabled = True
        tabPg.SelectedIndex = 1
        RaiseEvent ucGcGrpTabChange(1)
        tabPgGcDtl.Enabled = False
        load_grdYItem(sPanEtc, sTag)

        If pub_Gc(pub_iGc_Row).MK6Info <> "" Then
            grdSel.Visible = True
            grdTxt.Visible = False
            load_grdSel(iGrd)
            ' If `grdYItem` is already on row 0, the select routine is called directly. Otherwise
            ' the row is only moved to 0.
            If grdYItem.Row = 0 Then grdSel_Select(-1, 0) Else : grdYItem.Row = 0
        Else
            grdSel.Visible = False
            grdTxt.Visible = True
            If grdYItem.Row = 0 Then grdTxt_Select(-1, 0) Else : grdYItem.Row = 0
        End If

        ' The editor column caption is the characteristic's column 2 text. A suffix names the
        ' required (text 561) and multiple-selection (text 563) rules. `grdSel` copies the
        ' finished caption.
        grdTxt.Columns(grdTxt.Columns.Count - 1).Caption = grd(grd.Row, 2).ToString().Trim()
        If pub_Gc(grd(grd.Row, 0)).Req = "1" Or pub_Gc(grd(grd.Row, 0)).MultSel = "1" Then
            strMsgBot = ""
            If pub_Gc(grd(grd.Row, 0)).Req = "1" Then
                strMsgBot = strMsgBot & lngReturnTxt(My.Settings.lng, 561, pub_cn)
            End If
            If pub_Gc(grd(grd.Row, 0)).MultSel = "1" Then
                If strMsgBot <> "" Then strMsgBot = strMsgBot & ", "
                strMsgBot = strMsgBot & lngReturnTxt(My.Settings.lng, 563, pub_cn)
            End If
            grdTxt.Columns(grdTxt.Columns.Count - 1).Caption = grdTxt.Columns(grdTxt.Columns.Count - 1).Caption & " (" & strMsgBot & ")"
        End If
        grdSel.Columns(grdSel.Columns.Count - 1).Caption = grdTxt.Columns(grdTxt.Columns.Count - 1).Caption
        ' With `bProcMove` False, `saveMove` only looks up the neighbours. A blank name disables
        ' the button and clears its tooltip.
        Dim sWhat As String = saveMove(-1, False)
        If sWhat = "" Then
            C1SuperTooltip.SetToolTip(cmdSavePrev, "")
            cmdSavePrev.Enabled = False
        Else
            C1SuperTooltip.SetToolTip(cmdSavePrev, lngReturnTxt(My.Settings.lng, 564, pub_cn) & " " & sWhat)
            cmdSavePrev.Enabled = True
        End If
        sWhat = saveMove(1, False)
        If sWhat = "" Then
            C1SuperTooltip.SetToolTip(cmdSaveNext, "")
            cmdSaveNext.Enabled = False
        Else
            C1SuperTooltip.SetToolTip(cmdSaveNext, lngReturnTxt(My.Settings.lng, 564, pub_cn) & " " & sWhat)
            cmdSaveNext.Enabled = True
        End If
        pub_bLoadedSel = True
        Call resize_grids()
    End Sub

    ''' <summary>
    ''' Reopens the editor for the current row of the grid recorded in `pub_iGrdForSel`.
    ''' </summary>
    Public Sub grdGc_AutoEdit()
        Select Case pub_iGrdForSel
            Case 0 : grd_BeforeColEdit(0, grdGcGrp)
            Case 1 : grd_BeforeColEdit(1, grdGcGrpSz)
            Case 2 : grd_BeforeColEdit(2, grdGcGrpPan)
        End Select
    End Sub

    ''' <summary>
    ''' In-cell editing is always cancelled. When the control is not read-only, the editor is opened
    ''' and `ucGcGrp_Open` is raised with the event arguments.
    ''' </summary>
    Private Sub grdGcGrp_BeforeColEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdGcGrp.BeforeColEdit
        If pub_bReadOnlyFull = False Then
            Call grd_BeforeColEdit(0, grdGcGrp)
            RaiseEvent ucGcGrp_Open(Me, e)
        End If
        e.Cancel = True
    End Sub
End Class
