' Manages the data columns of the size and panel grids on this user control, and writes the
' control's grouped data to the database. Column edits are turned into an open event rather than
' in-cell editing. grd_ChangedCols matches a grid's data columns (index 4 to the second-last) to a
' semicolon list of captions and rewrites each row's packed last-column string to follow the new
' column order. save_Grds calls save_Grds_GetData to pack every row into three strings grouped by
' ID, then replaces the stored records for one ID with numbered chunks. The flags
' pub_bReadOnlyFull and pub_iGrdForSel and the connection pub_cn are shared with the rest of the
' class.
#Region " Imports "
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
#End Region
Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The index 2 passed here is the same value that get_Gc_Row maps to grdGcGrpPan through
    ''' pub_iGrdForSel.
    ''' </summary>
    Private Sub grdGcGrpPan_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdGcGrpPan.BeforeColEdit
        If pub_bReadOnlyFull = False Then
            grd_BeforeColEdit(2, grdGcGrpPan)
            RaiseEvent ucGcGrp_Open(Me, e)
        End If
        ' Cancel is set on both paths, so a cell never enters edit mode. When the control is
        ' read-only, an edit attempt does nothing at all.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Mirrors the panel handler for the size grid, with index 1, which matches case 1 in
    ''' get_Gc_Row.
    ''' </summary>
    Private Sub grdGcGrpSz_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdGcGrpSz.BeforeColEdit
        If pub_bReadOnlyFull = False Then
            grd_BeforeColEdit(1, grdGcGrpSz)
            RaiseEvent ucGcGrp_Open(Me, e)
        End If
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Blocks the tilde key and the semicolon key. Semicolon is the field separator that the packed
    ''' strings in this file are split on, so typed text cannot add fields.
    ''' </summary>
    Private Sub grdTxt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdTxt.KeyDown
        If e.KeyValue = Keys.Oemtilde Then
            e.SuppressKeyPress = True
        ElseIf e.KeyValue = Keys.OemSemicolon Then
            e.SuppressKeyPress = True
        End If
    End Sub
    ''' <summary>
    ''' Reads column 0 of the current row in the grid chosen by pub_iGrdForSel (0 general, 1 size, 2
    ''' panel). Any other selector value returns 0. VB names are case-insensitive, so assigning
    ''' Get_Gc_Row sets the return value.
    ''' </summary>
    Private Function get_Gc_Row() As Integer
        Dim iRow As Integer = 0
        Select Case pub_iGrdForSel
            Case 0
                iRow = CType(grdGcGrp.Item(grdGcGrp.Row, 0), Integer)
            Case 1
                iRow = CType(grdGcGrpSz.Item(grdGcGrpSz.Row, 0), Integer)
            Case 2
                iRow = CType(grdGcGrpPan.Item(grdGcGrpPan.Row, 0), Integer)
        End Select
        Get_Gc_Row = iRow
    End Function

    ''' <summary>
    ''' Resets column 2 of every grdSel row to "0", then refreshes whichever of grdSel or grdTxt is
    ''' visible for the current grdYItem row, passing -1.
    ''' </summary>
    Private Sub cmdClearSel_Click(ByVal sender As Object, ByVal E As System.EventArgs) Handles cmdClearSel.Click
        Dim iRow As Integer

        For iRow = 0 To grdSel.RowCount - 1
            grdSel(iRow, 2) = "0"
        Next
        If grdSel.Visible = True Then
            grdSel_Select(grdYItem.Row, -1)
        ElseIf grdTxt.Visible = True Then
            grdTxt_Select(grdYItem.Row, -1)
        End If


    End Sub

    ''' <summary>
    ''' Stretches the tab control to the control's full size before the grids are laid out again.
    ''' </summary>
    Private Sub ucGcGrp_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        tabPg.Width = Me.Width
        tabPg.Height = Me.Height
        resize_grids()

    End Sub
    ''' <summary>
    ''' Applies a new column list to the panel grid. Unlike the size version, it does not resize all
    ''' columns afterwards.
    ''' </summary>
    Public Sub grdGcGrpPan_ChangedCols(ByVal sNewCols As String)
        grd_ChangedCols(sNewCols, grdGcGrpPan)
    End Sub
    Public Sub grdGcGrpSz_ChangedCols(ByVal sNewCols As String)
        grd_ChangedCols(sNewCols, grdGcGrpSz)
        resize_AllCols()
    End Sub
    ''' <summary>
    ''' Data columns start at grid index 4, so size 0 renames column 4 and size 2 renames column 6.
    ''' </summary>
    Public Sub grdGcGrpSz_Rename(ByVal iSize As Integer, ByVal sNewName As String)
        grd_RenameCol(sNewName, iSize + 4, grdGcGrpSz)
        resize_AllCols()
    End Sub
    Public Sub grdGcGrpPan_Rename(ByVal iPan As Integer, ByVal sNewName As String)
        grd_RenameCol(sNewName, iPan + 4, grdGcGrpPan)
        resize_AllCols()
    End Sub
    ''' <summary>
    ''' Data columns run from index 4 to Count-2. The last column holds one packed string per row,
    ''' with two semicolon fields per visible data column in column order, so pair k belongs to
    ''' column 4+k. The work runs in three phases: remove columns missing from the list, fill hidden
    ''' slots with new names, then reorder the columns to the list order.
    ''' </summary>
    Private Sub grd_ChangedCols(ByVal sNewCols As String, ByRef grd As C1TrueDBGrid)

        Dim iCol As Integer
        Dim iCol2 As Integer
        Dim iRow As Integer
        Dim SaveCols As String()
        Dim bSaveCol As Boolean
        Dim bFirst As Boolean
        Dim sSaveLast As String()
        Dim sInfRow As String()
        Dim sInfMerge As String()
        Dim iPos As Integer
        Dim iArrPos As Integer
        Dim sInfSave(,) As String
        Dim iTmp As Integer

        ' An empty sNewCols splits into a single empty name. No visible captioned column matches
        ' it, so every such column is removed.
        SaveCols = Split(sNewCols, ";")

        ' Each pass removes at most one column and then restarts the scan, because the columns to
        ' the right have shifted. The loop ends when a full pass keeps every visible column
        ' (bSaveCol ends True) or when the scan reaches a hidden or blank column (Exit Do).
        Do
            'Check to see if column was deleted
            For iCol = 4 To grd.Columns.Count - 2           'Ignore the last column
                'check column displayed
                If grd.Splits(1).DisplayColumns(iCol).Visible = True And grd.Columns(iCol).Caption <> "" Then

                    'Check for **DELETE** caption
                    If grd.Columns(iCol).Caption = "**DELETE**" Then
                        ' A "**DELETE**" caption is always removed, even if that name appears in
                        ' the new list.
                        bSaveCol = False
                    Else
                        'Set flag if column should be saved or discarded
                        bSaveCol = False
                        For iTmp = 0 To UBound(SaveCols)
                            If grd.Columns(iCol).Caption = SaveCols(iTmp) Then
                                bSaveCol = True
                                Exit For
                            End If
                        Next
                    End If

                    'Delete column -- by sliding the others to the left
                    If bSaveCol = False Then

                        'Slide all the columns over
                        For iCol2 = iCol To grd.Columns.Count - 3
                            ' Shifts the captions and cell values of every later data column one
                            ' place left, which overwrites the removed column. The freed slot at
                            ' Count-2 is cleared below.
                            grd.Columns(iCol2).Caption = grd.Columns(iCol2 + 1).Caption
                            For iRow = 0 To grd.RowCount - 1
                                grd.Item(iRow, iCol2) = grd.Item(iRow, iCol2 + 1)
                            Next
                        Next

                        'Fix the last column
                        grd.Columns(grd.Columns.Count - 2).Caption = ""
                        ' Empties the freed last data slot in each row, then rebuilds the packed
                        ' string without the removed column's pair.
                        For iRow = 0 To grd.RowCount - 1
                            grd.Item(iRow, grd.Columns.Count - 2) = ""

                            'Fix the text string
                            If grd.Item(iRow, grd.Columns.Count - 1).ToString.Trim = "" Then

                            Else
                                ' Example: packed "a;b;c;d;e;f" with iCol 5 drops pair 1 (c;d) and
                                ' gives "a;b;e;f". iPos starts at 4 so it equals the data column
                                ' that owns each pair.
                                sInfRow = Split(grd.Item(iRow, grd.Columns.Count - 1), ";")
                                grd.Item(iRow, grd.Columns.Count - 1) = ""
                                iPos = 4
                                bFirst = True
                                For iCol2 = 0 To UBound(sInfRow) Step 2
                                    If iPos <> iCol Then
                                        If bFirst = True Then
                                            bFirst = False
                                        Else
                                            grd.Item(iRow, grd.Columns.Count - 1) += ";"
                                        End If
                                        grd.Item(iRow, grd.Columns.Count - 1) = grd.Item(iRow, grd.Columns.Count - 1) + sInfRow(iCol2) + ";" + sInfRow(iCol2 + 1)
                                    End If
                                    iPos += 1
                                Next
                            End If
                        Next


                        ' Exit For restarts the scan after each removal, until no column is removed.
                        Exit For
                    End If
                Else
                    ' Visible data columns are expected to sit before any hidden one, so the scan
                    ' stops at the first hidden or blank column.
                    Exit Do
                End If
            Next iCol

        Loop While bSaveCol = False

        ' Hides every captionless column from index 4 on. This includes the packed last column
        ' when its caption is blank, and the slots emptied by the removals above.
        For iCol = 4 To grd.Columns.Count - 1
            'Display
            If grd.Columns(iCol).Caption = "" Then
                grd.Splits(1).DisplayColumns(iCol).Visible = False
            End If
        Next


        'Check to see if a column was added
        For iTmp = 0 To UBound(SaveCols)
            'Check if the current column matches
            bSaveCol = False
            ' Checks whether a listed name already exists as a column caption. Only names that are
            ' missing go on to be added.
            For iCol = 4 To grd.Columns.Count - 1
                If grd.Columns(iCol).Caption = SaveCols(iTmp) Then
                    bSaveCol = True
                    Exit For
                End If
            Next

            'Need to add this column
            If bSaveCol = False Then
                bSaveCol = False                'bSaveCol used to see if there are open columns before adding
                ' Reuses the first hidden data slot. If every slot is visible, the name is not
                ' added.
                For iCol = 4 To grd.Columns.Count - 2
                    If grd.Splits(1).DisplayColumns(iCol).Visible = False Then
                        bSaveCol = True
                        Exit For
                    End If
                Next iCol

                If bSaveCol = True Then
                    'Now Add the column
                    grd.Splits(1).DisplayColumns(iCol).Visible = True
                    ' On exit from the search loop, iCol still holds the hidden slot that was
                    ' found, so the new column takes that position.
                    grd.Columns(iCol).Caption = SaveCols(iTmp)

                    'Check if there is data in the last column
                    For iRow = 0 To grd.RowCount - 1
                        'if data not there skip the row
                        If grd.Item(iRow, grd.Columns.Count - 1).ToString.Trim = "" Then
                            ' A row with an empty packed string stays empty, so it gets no pairs
                            ' at all.
                            GoTo AddNextColSkipIfNoData
                        End If

                        'If first column then clear the entries
                        If iCol = 4 Then
                            ' A new column at index 4 means no data column was visible before it,
                            ' so the row's packed string restarts empty. Otherwise an empty pair
                            ' is appended, for example "a;b" becomes "a;b;;".
                            grd.Item(iRow, grd.Columns.Count - 1) = ""
                        Else
                            'Add a blank entry for the new column
                            grd.Item(iRow, grd.Columns.Count - 1) += ";;"
                        End If

AddNextColSkipIfNoData:
                    Next iRow
                End If
            End If
        Next


        'Now call the information on the current grouping for information
        ReDim sInfSave(grd.RowCount, grd.Columns.Count - 1)


        'Save Columns 1 to n-2
        For iCol = 4 To grd.Columns.Count - 2
            ' The extra row at index RowCount holds a snapshot of the captions, taken before any
            ' column is moved by the reorder below.
            sInfSave(grd.RowCount, iCol) = grd.Columns(iCol).Caption.ToString
        Next iCol

        'Save values
        For iCol = 4 To grd.Columns.Count - 1
            For iRow = 0 To grd.RowCount - 1
                If iCol = grd.Columns.Count - 1 Then
                    ' The snapshot's last column starts empty and collects each row's rebuilt
                    ' packed string in the new column order.
                    sInfSave(iRow, iCol) = ""
                Else
                    sInfSave(iRow, iCol) = grd.Item(iRow, iCol).ToString
                End If
            Next iRow
        Next

        'Check for Column Groups there
        'Loop through the save
        For iTmp = 0 To UBound(SaveCols)

            'Split the save
            sSaveLast = Split(SaveCols(iTmp), "#")


            'Go through all the columns
            For iCol = 4 To grd.Columns.Count - 2
                ' For the name at list position iTmp, only the part before "#" is matched against
                ' the snapshot captions. The matched caption and its cells move to column iTmp+4.
                If sInfSave(grd.RowCount, iCol) = sSaveLast(0) Then
                    'save in first column
                    grd.Columns(iTmp + 4).Caption = sInfSave(grd.RowCount, iCol)

                    'Go through and fix the last column
                    For iRow = 0 To grd.RowCount - 1
                        'Now copy over all the values
                        grd.Item(iRow, iTmp + 4) = sInfSave(iRow, iCol)

                        'Fix the last column for this row
                        'Check if data is there
                        If grd.Item(iRow, grd.Columns.Count - 1).ToString.Trim = "" Then
                            ' A row with no packed string gets nothing appended, so it is written
                            ' back empty.
                            GoTo NextGDDatMerge
                        End If

                        'Get the array and search to see if data is present
                        sInfMerge = Split(grd.Item(iRow, grd.Columns.Count - 1), ";")

                        'skip an array for each old column
                        iArrPos = (iCol - 4) * 2

                        'Add a ; after the last entry if needed
                        If sInfSave(iRow, grd.Columns.Count - 1) <> "" Then
                            sInfSave(iRow, grd.Columns.Count - 1) += ";"
                        End If
                        ' Appends the old column's pair, which starts at field (iCol-4)*2.
                        ' Example: old order A,B with "a1;a2;b1;b2" and new list "B;A" gives
                        ' "b1;b2;a1;a2".
                        sInfSave(iRow, grd.Columns.Count - 1) += sInfMerge(iArrPos) + ";" + sInfMerge(iArrPos + 1)
NextGDDatMerge:
                    Next iRow

                    'move to next Column
                    Exit For

                End If
            Next

        Next

        'Save back out
        For iRow = 0 To grd.RowCount - 1
            ' Replaces every row's packed string with the rebuilt one, including rows that stay
            ' empty.
            grd.Item(iRow, grd.Columns.Count - 1) = sInfSave(iRow, grd.Columns.Count - 1)

        Next
    End Sub
    ''' <summary>
    ''' Surrounding spaces are trimmed from the new caption.
    ''' </summary>
    Private Sub grd_RenameCol(ByVal sNewName As String, ByVal iCol As Integer, ByRef grd As C1TrueDBGrid)

        grd.Columns(iCol).Caption = sNewName.ToString.Trim

    End Sub
    ''' <summary>
    ''' Passing an empty default makes cmdAuto_Toggle flip the current state.
    ''' </summary>
    Private Sub cmdAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        cmdAuto_Toggle("", True)
    End Sub
    ''' <summary>
    ''' A non-empty sDefault forces the tag to that value. Otherwise "Y" flips to "N", and "N" or
    ''' any other tag, such as an unset one, becomes "Y". Only a tag of "Y" shows the AutoMove24
    ''' image.
    ''' </summary>
    Public Sub cmdAuto_Toggle(ByVal sDefault As String, ByVal bToggle As Boolean)
        Dim strTagSave As String

        If sDefault <> "" Then
            strTagSave = sDefault
        Else
            If cmdAuto.Tag = "Y" Then
                strTagSave = "N"
            ElseIf cmdAuto.Tag = "N" Then
                strTagSave = "Y"
            Else
                strTagSave = "Y"
            End If
        End If

        cmdAuto.Tag = strTagSave

        If strTagSave = "Y" Then
            cmdAuto.Image = My.Resources.AutoMove24
        Else
            cmdAuto.Image = My.Resources.AutoMoveNo24
        End If

    End Sub
    ''' <summary>
    ''' This flag decides whether the BeforeColEdit handlers raise ucGcGrp_Open.
    ''' </summary>
    Public Sub Set_pub_bReadOnlyFull(ByVal bFlag As Boolean)
        pub_bReadOnlyFull = bFlag
    End Sub
    ''' <summary>
    ''' Splits each row from get_gc_GetRow on ";". Field 0 is the grid kind, field 1 the ID, and
    ''' field 3 the type. Output looks like ";ID;v;ID;v#;ID2;v": the ID is repeated before every
    ''' value, and "#;" starts a new group. A group continues only while consecutive rows of that
    ''' kind share the same ID.
    ''' </summary>
    Public Sub save_Grds_GetData(ByRef sInfAll As String, ByRef sInfAllID As String, ByRef sInfPan As String, ByRef sInfPanID As String, ByRef sInfSz As String, ByRef sInfSzID As String, ByVal iNos As Integer, ByVal iNoPan As Integer)
        Dim sInfo() As String
        Dim bFound As Boolean
        Dim iRow As Integer
        Dim iCtr As Integer
        Dim iCtr2 As Integer
        Dim iCtr3 As Integer
        Dim iCtr4 As Integer
        Dim iCtr5 As Integer
        Dim iCtr6 As Integer
        Dim iCtr7 As Integer

        ' The ";" seed marks a string that has no entries yet. It prevents a leading "#;", and
        ' save_Grds skips any string still equal to it.
        sInfAll = ";"
        sInfPan = ";"
        sInfSz = ";"
        sInfAllID = ""
        sInfPanID = ""
        sInfSzID = ""
        For iRow = 0 To get_gc_Ubound()
            sInfo = Split(get_gc_GetRow(iRow, False), ";")
            ' sInfo(0) is a string compared with integer cases, so VB converts it to a number
            ' before matching.
            Select Case sInfo(0)
                Case 0
                    ' General rows hold triples from field 4 on. A triple is written when either
                    ' of its first two fields is set: the first field if the second is empty, else
                    ' the second, or the third for SYS_GEN_YES_NO.
                    For iCtr = 4 To UBound(sInfo) Step 3
                        If Not sInfo(iCtr) = "" Or Not sInfo(iCtr + 1) = "" Then
                            If sInfAllID = "" Or sInfAllID <> sInfo(1) Then
                                If sInfAll <> ";" Then
                                    sInfAll = sInfAll + "#;"
                                End If
                                sInfAll = sInfAll + sInfo(1)
                                sInfAllID = sInfo(1)
                            Else
                                sInfAll = sInfAll + ";" + sInfo(1)
                            End If
                            If sInfo(iCtr + 1) = "" Then
                                sInfAll = sInfAll + ";" + sInfo(iCtr)
                            Else
                                If sInfo(3) = "SYS_GEN_YES_NO" Then
                                    sInfAll = sInfAll + ";" + sInfo(iCtr + 2)

                                Else
                                    sInfAll = sInfAll + ";" + sInfo(iCtr + 1)

                                End If
                            End If
                        End If
                    Next iCtr
                Case 1
                    ' An untyped size row writes fields 4 to iNos+3, one per size, and includes
                    ' blank values. For example, iNos 3 writes fields 4, 5 and 6.
                    If sInfo(3) = "" Then
                        'This has no items attached to it 
                        For iCtr2 = 4 To iNos + 3
                            If sInfSzID = "" Or sInfSzID <> sInfo(1) Then
                                If sInfSz <> ";" Then
                                    sInfSz = sInfSz + "#;"
                                End If
                                sInfSz = sInfSz + sInfo(1)
                                sInfSzID = sInfo(1)
                            Else
                                sInfSz = sInfSz + ";" + sInfo(1)
                            End If
                            sInfSz = sInfSz + ";" + sInfo(iCtr2)
                        Next iCtr2
                    Else
                        ' A typed size row uses pairs from field 25 on. It takes the pair's first
                        ' field, or the second for SYS_GEN_YES_NO.
                        For iCtr3 = 25 To UBound(sInfo) Step 2
                            If sInfSzID = "" Or sInfSzID <> sInfo(1) Then
                                If sInfSz <> ";" Then
                                    sInfSz = sInfSz + "#;"
                                End If
                                sInfSz = sInfSz + sInfo(1)
                                sInfSzID = sInfo(1)
                            Else
                                sInfSz = sInfSz + ";" + sInfo(1)
                            End If
                            If sInfo(3) = "SYS_GEN_YES_NO" Then
                                sInfSz = sInfSz + ";" + sInfo(iCtr3 + 1)
                            Else
                                sInfSz = sInfSz + ";" + sInfo(iCtr3)
                            End If
                        Next iCtr3
                    End If
                Case 2
                    ' An untyped panel row is laid out like a size row but is skipped entirely
                    ' when all iNoPan values are blank.
                    If sInfo(3) = "" Then
                        'This has no items attached to it 
                        bFound = False
                        For iCtr4 = 4 To iNoPan + 3
                            If sInfo(iCtr4).ToString.Trim <> "" Then
                                bFound = True
                            End If
                        Next iCtr4
                        If bFound Then
                            For iCtr5 = 4 To iNoPan + 3
                                If sInfPanID = "" Or sInfPanID <> sInfo(1) Then
                                    If sInfPan <> ";" Then
                                        sInfPan = sInfPan + "#;"
                                    End If
                                    sInfPan = sInfPan + sInfo(1)
                                    sInfPanID = sInfo(1)
                                Else
                                    sInfPan = sInfPan + ";" + sInfo(1)
                                End If
                                sInfPan = sInfPan + ";" + sInfo(iCtr5)
                            Next iCtr5
                        End If
                    Else
                        ' A typed panel row is skipped when every pair's first field from index 25
                        ' on is empty. Only the first field is tested, even for SYS_GEN_YES_NO
                        ' rows.
                        bFound = False
                        For iCtr6 = 25 To UBound(sInfo) Step 2
                            If sInfo(iCtr6) <> "" Then
                                bFound = True
                                Exit For
                            End If
                        Next iCtr6
                        If bFound Then
                            For iCtr7 = 25 To UBound(sInfo) Step 2
                                If sInfPanID = "" Or sInfPanID <> sInfo(1) Then
                                    If sInfPan <> ";" Then
                                        sInfPan = sInfPan + "#;"
                                    End If
                                    sInfPan = sInfPan + sInfo(1)
                                    sInfPanID = sInfo(1)
                                Else
                                    sInfPan = sInfPan + ";" + sInfo(1)
                                End If
                                If sInfo(3) = "SYS_GEN_YES_NO" Then
                                    sInfPan = sInfPan + ";" + sInfo(iCtr7 + 1)
                                Else
                                    sInfPan = sInfPan + ";" + sInfo(iCtr7)
                                End If
                            Next iCtr7
                        End If
                    End If
            End Select

        Next iRow

    End Sub
    ''' <summary>
    ''' Replaces every stored record for iId. The delete runs first, then each of the four strings
    ''' is inserted as numbered chunks.
    ''' </summary>
    Public Sub save_Grds(ByVal sGrmCmp As String, ByVal iId As Integer, ByVal iNos As Integer, ByVal iNoPan As Integer, ByVal pub_sPrtCtrl As String)
        Dim sSql As String = ""
        Dim sInfAll As String = ";"
        Dim sInfAllId As String = ""
        Dim sInfSz As String = ";"
        Dim sInfSzId As String = ""
        Dim sInfPan As String = ";"
        Dim sInfPanId As String = ""

        Dim cmd As OleDb.OleDbCommand
        Dim drTmp As OleDbDataReader
        Dim iCtr As Integer
        Dim sInf As String
        Dim sSave As String
        Dim sType As String

        save_Grds_GetData(sInfAll, sInfAllId, sInfPan, sInfPanId, sInfSz, sInfSzId, iNos, iNoPan)

        'Load Flags into the keys string
        '-------------------------------


        'Get the flag type
        '-------------------
        Dim lenGC As Integer
        Dim iPos As Integer
        Dim sInfoGC() As struc_AreaGc
        ' A three-letter sGrmCmp is cut to its first two letters. Area records loaded for that
        ' prefix and ID are appended with "#" to the string of their type, G, P or S. The packed
        ' strings start as ";", so the "#" is always added, for example ";" becomes ";#info".
        If sGrmCmp.Length = 3 Then
            sGrmCmp = sGrmCmp.Substring(0, 2)

            ' The seeded empty entry means an sArea still equal to "" after the load is treated as
            ' nothing loaded.
            ReDim sInfoGC(0)
            sInfoGC(0).sArea = ""
            sInfoGC(0).sGcInfo = ""
            sInfoGC(0).sType = ""
            struc_GcArea_Load(sGrmCmp + ";" + iId.ToString + ";", sInfoGC, pub_cn)
            If sInfoGC(0).sArea <> "" Then
                For lenGC = 0 To UBound(sInfoGC)
                    Select Case sInfoGC(lenGC).sType
                        Case "G"
                            If sInfAll <> "" Then
                                sInfAll += "#"
                            End If
                            sInfAll += sInfoGC(lenGC).sGcInfo
                        Case "P"
                            If sInfPan <> "" Then
                                sInfPan += "#"
                            End If
                            sInfPan += sInfoGC(lenGC).sGcInfo
                        Case "S"
                            If sInfSz <> "" Then
                                sInfSz += "#"
                            End If
                            sInfSz += sInfoGC(lenGC).sGcInfo
                    End Select
                Next lenGC
            End If
        End If


        'Delete the Old data
        '----------------------
        Select Case sGrmCmp
            ' SC, KS and RS each have their own table. Any other prefix uses GcGrpItem keyed by
            ' GcItemID.
            Case "SC"
                sSql = "DELETE FROM ScGc WHERE ScGc.ScID = " + iId.ToString
            Case "KS"
                sSql = "DELETE FROM KsGc WHERE KsGc.KsID = " + iId.ToString
            Case "RS"
                sSql = "DELETE FROM RsGc WHERE RsGc.RsID = " + iId.ToString
            Case Else
                sSql = "DELETE FROM GcGrpItem WHERE GcGrpItem.GcItemID = " + iId.ToString
        End Select
        cmd = New OleDbCommand(sSql, pub_cn)
        ' The DELETE runs through ExecuteReader. An open reader blocks further commands on the
        ' same connection, so it is closed before each insert below.
        drTmp = cmd.ExecuteReader()

        'Save with 4 types 
        sInf = ""
        sType = ""
        ' Records are written as four types: G, P and S from the packed strings, and C from
        ' pub_sPrtCtrl.
        For iCtr = 1 To 4
            'set type and info
            Select Case iCtr
                Case 1
                    sType = "G"
                    sInf = sInfAll
                Case 2
                    sType = "P"
                    sInf = sInfPan
                Case 3
                    sType = "S"
                    sInf = sInfSz
                Case 4
                    sType = "C"
                    sInf = pub_sPrtCtrl
            End Select

            ' A string that is still only the ";" seed, or empty, produces no records.
            If sInf <> ";" And sInf <> "" Then


                Dim iLine As Integer = -1
                Do
                    sSave = sInf
                    iLine += 1
                    If sSave.Length > 1024 Then
                        For iPos = 1024 To 1 Step -1
                            If Mid(sSave, iPos, 1) = "#" Then
                                sSave = Mid(sInf, 1, iPos)
                                sInf = Mid(sInf, iPos + 1)
                                Exit For
                            End If
                        Next
                        If iPos = 0 Then sSave = Mid(sInf, 1, 1024) : sInf = Mid(sInf, 1025)
                    Else
                        sInf = ""
                    End If

                    'insert the record
                    cmd = New OleDbCommand()
                    cmd.Connection = pub_cn
                    Select Case sGrmCmp
                        Case "SC"
                            sSql = "INSERT INTO ScGc (ScID, Type, Line, Info) VALUES ("
                        Case "KS"
                            sSql = "INSERT INTO KsGc (KsID, Type, Line, Info) VALUES ("
                        Case "RS"
                            sSql = "INSERT INTO RsGc (RsID, Type, Line, Info) VALUES ("
                        Case Else
                            ' OleDb parameters are positional, so GrmCmp is added before ID to
                            ' match the extra leading placeholder.
                            sSql = "INSERT INTO GcGrpItem (GrmCmp, GcItemID, Type, Line, Info) VALUES (?, "
                            cmd.Parameters.AddWithValue("GrmCmp", sGrmCmp)
                    End Select
                    sSql = sSql + "?, ?, ?, ?)"
                    cmd.CommandText = sSql
                    ' These parameters are added in the order ID, Type, Line, Info to match the
                    ' remaining four placeholders.
                    cmd.Parameters.AddWithValue("ID", iId)
                    cmd.Parameters.AddWithValue("Type", sType)
                    cmd.Parameters.AddWithValue("Line", iLine.ToString)
                    cmd.Parameters.AddWithValue("Info", sSave)
                    ' Closing the previous reader, at first the DELETE's reader, frees the
                    ' connection for this insert.
                    drTmp.Close()
                    drTmp = cmd.ExecuteReader()

                Loop While sInf <> ""

            End If
        Next
        ' Closes the last insert's reader, or the DELETE's reader if nothing was inserted.
        drTmp.Close()
    End Sub

End Class
