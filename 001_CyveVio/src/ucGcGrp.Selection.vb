' Builds and drives the selection part of the control: a set of TrueDBGrids whose columns are
' created in code, an item grid (grdYItem) whose rows each hold packed value strings, and two
' editors, grdSel for picking from a list and grdTxt for free text. The option string is split
' into pub_sGrdGcGrpOpt, which load_pub_Gc uses to load the group's codes into pub_Gc and count
' them by their MultPan/MultSz flags. load_grdSel fills grdSel for the code at the current GcPos
' of one of three group grids, taken from a database table, a GcItem list or the EXT_FLOK_FUNC
' items. When the item row changes, the editor's state is packed back into columns 3 and 4 of the
' row being left, and the new row's values are unpacked into the editor. The config_ routines add
' columns only when a grid has none, so they must run before the load_ and _Select routines that
' index those columns.
Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

#Region "Central Routines"

    '____________________________________________________________________________________________________________________________________
    Private Sub load_grd_Col(ByVal iGridNo As Integer, ByVal iNumCol As Integer, ByVal sHead As String, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        '____________________________________________________________________________________________________________________________________
        Dim grd_Col() As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim j As Integer
        Dim i As Integer

        Dim sSplit As String = ""
        Dim bSkip As Boolean = False
        Dim asCol() As String
        ' The header is ';'-separated when it has any ';', otherwise '#'-separated; each part
        ' captions one column from index 4 on, so "Qty;Size" with iNumCol 5 gives column 4 "Qty"
        ' and column 5 "Size".
        If InStr(sHead, ";") > 0 Then
            sSplit = ";"
        Else
            sSplit = "#"
        End If
        asCol = Split(sHead, sSplit)

        ' Splitting an empty header still yields one empty part, so bSkip is what blanks every
        ' value caption in that case.
        If sHead = "" Then bSkip = True

        ' iNumCol is an upper bound, so iNumCol + 1 columns are appended; the fixed indices 0 to 3
        ' used below refer to the first columns in the grid.
        ReDim grd_Col(iNumCol)
        For i = 0 To iNumCol
            grd_Col(i) = New C1.Win.C1TrueDBGrid.C1DataColumn
            grd.Columns.Insert(grd.Columns.Count, grd_Col(i))
        Next

        grd.SetDataBinding()

        grd.Columns(0).Tag = "GcPos" 'Save original position in tag property
        grd.Columns(1).Tag = "ItemNo" 'May find grdGcGrp uresponsive as making truedb call here, causes wierd error in SQL calls
        grd.Columns(2).Tag = "Descr"
        grd.Columns(0).Caption = "GcPos"
        grd.Columns(1).Caption = "ItemNo"
        grd.Columns(2).Caption = "Item"

        ' Columns 2 and 3 are read-only and take no focus, so tabbing lands only on the value
        ' columns of split 1.
        grd.Splits(0).DisplayColumns(2).Locked = True
        grd.Splits(0).DisplayColumns(2).AllowFocus = False
        grd.Splits(0).DisplayColumns(3).Locked = True
        grd.Splits(0).DisplayColumns(3).AllowFocus = False

        ' Captions come from the header by position i - 4; columns beyond the header's parts get
        ' an empty caption, which hides them in split 1 below.
        For i = 4 To grd.Columns.Count - 1
            If bSkip = True Then
                grd.Columns(i).Caption = ""
            Else
                If i - 4 <= UBound(asCol) Then
                    grd.Columns(i).Caption = asCol(i - 4).ToString.Trim
                Else
                    grd.Columns(i).Caption = ""
                End If
            End If
        Next i

        ' A second split is added only when there is one, so repeated calls reuse the existing
        ' pair.
        If grd.Splits.Count = 1 Then
            grd.InsertHorizontalSplit(1)
        End If
        ' Split 0 shows only columns 2 and 3; split 1 shows columns 4 and up that have a caption,
        ' and columns 0 and 1 (GcPos, ItemNo) stay hidden in both.
        For j = 0 To 1
            For i = 0 To grd.Columns.Count - 1
                Select Case j
                    Case 0
                        Select Case i
                            Case 2, 3
                                grd.Splits(j).DisplayColumns(i).Visible = True
                            Case Else
                                grd.Splits(j).DisplayColumns(i).Visible = False
                        End Select
                    Case 1
                        Select Case i
                            Case Is < 4
                                grd.Splits(j).DisplayColumns(i).Visible = False
                            Case Else
                                If grd.Columns(i).Caption = "" Then
                                    grd.Splits(j).DisplayColumns(i).Visible = False
                                Else
                                    grd.Splits(j).DisplayColumns(i).Visible = True
                                End If
                        End Select
                End Select
            Next i
        Next j

        grd.TabAcrossSplits = True
        grd.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        grd.Splits(0).HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None

        ' Split 0 is fixed to the width of column 2 and has no horizontal scroll bar, so only the
        ' value split scrolls sideways.
        grd.Splits(0).SplitSizeMode = C1.Win.C1TrueDBGrid.SizeModeEnum.Exact
        grd.Splits(0).SplitSize = grd.Splits(0).DisplayColumns(2).Width
        grd.Splits(1).RecordSelectors = False
        ' The last column is set to zero width in split 1 even when it has a caption.
        grd.Splits(1).DisplayColumns(grd.Columns.Count - 1).Width = 0
    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub load_pub_Gc()       'Loads gc's for a given group containing pairs of SYS_FLOW_CODE and EXT_FLOW_CODE
        '____________________________________________________________________________________________________________________________________
        Dim i As Integer

        ' The group key is "<Func>;<GrpRef>" taken from the parsed options, so
        ' load_pub_sGrdGcGrpOpt must have run first; pub_Gc is filled over the shared connection
        ' pub_cn.
        basStrucCode.struc_Gc_LoadGroup(pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_Func) & ";" & pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_GrpRef), pub_Gc, pub_cn)

        ' Each code is counted by its flags: "0"/"0" as normal, MultSz "1" as size whether MultPan
        ' is "0" or "1", and MultPan "1" with MultSz "0" as pan; other flag values are not
        ' counted. The counters are added to here, not reset.
        For i = 0 To UBound(pub_Gc)
            If pub_Gc(i).MultPan = "0" And pub_Gc(i).MultSz = "0" Then pub_iNumNormal += 1    'Case 0 -- MK6 Value is a number -- Not at all
            If (pub_Gc(i).MultPan = "0" And pub_Gc(i).MultSz = "1") Or (pub_Gc(i).MultPan = "1" And pub_Gc(i).MultSz = "1") Then pub_iNum_Sz += 1         'Case 2 or 3 -- MK6 = PRT, MK6 = PRTGRP, and Structure sub-codes
            If pub_Gc(i).MultPan = "1" And pub_Gc(i).MultSz = "0" Then pub_iNum_Pan += 1        'Case 1 -- MK6 = PRTGRP, linking to EXT_FLOK_GC, and ?
        Next

    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub load_pub_sGrdGcGrpOpt(ByVal sParam As String)
        '____________________________________________________________________________________________________________________________________
        Dim i As Integer
        Dim as_sGrdGcGrpOpt() As String


        ' Options are positional: part i of sParam becomes slot i, read later through constants
        ' such as co_GrdGcGrpOpt_Func and co_GrdGcGrpOpt_Dvn. For "F;G", slot 0 is "F", slot 1 is
        ' "G" and every other slot up to co_GrdGcGrpOpt_Max is "".
        as_sGrdGcGrpOpt = Split(sParam, ";")
        ReDim Preserve pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_Max)

        ' Blanking every slot first means options missing from a shorter string read as "" rather
        ' than keeping values kept by ReDim Preserve from an earlier call.
        For i = 0 To co_GrdGcGrpOpt_Max
            pub_sGrdGcGrpOpt(i) = "" 'Initialize variable
        Next

        For i = 0 To UBound(as_sGrdGcGrpOpt)
            pub_sGrdGcGrpOpt(i) = as_sGrdGcGrpOpt(i)
        Next
    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Moving between item rows saves the editor into the row left and loads it for the new row;
    ''' the editor is grdSel when visible, otherwise grdTxt.
    ''' </summary>
    Private Sub grdYItem_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdYItem.RowColChange
        '____________________________________________________________________________________________________________________________________

        If (e.LastRow <> pub_grdYItem_LastRow Or pub_grdYItem_Row <> grdYItem.Row) And Not pub_grdYItem_NoRowChange Then
            ' Remembering the last and current rows ignores repeat events for the same move;
            ' load_grdYItem sets pub_grdYItem_NoRowChange while it deletes rows so that clearing
            ' the grid does not trigger a save or load.
            pub_grdYItem_LastRow = e.LastRow
            pub_grdYItem_Row = grdYItem.Row
            ' Only a real row change on a non-empty grid moves data, after which the editor takes
            ' focus.
            If grdYItem.RowCount - 1 >= 0 And e.LastRow <> grdYItem.Row Then
                If grdSel.Visible = True Then
                    grdSel_Select(e.LastRow, grdYItem.Row)
                    grdSel.Focus()
                Else
                    grdTxt_Select(e.LastRow, grdYItem.Row)
                    grdTxt.Focus()
                End If
            End If
        End If

    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Exchanges text between grdTxt and the item rows; -1 for either row skips that half of the
    ''' exchange.
    ''' </summary>
    Private Sub grdTxt_Select(ByVal iRowLast As Integer, ByVal iRowNew As Integer)
        '____________________________________________________________________________________________________________________________________
        Dim i As Integer
        Dim asData() As String

        ' Write-back happens only once pub_bLoadedSel is set, so the initial load cannot overwrite
        ' item rows; column 4 becomes the grdTxt lines joined with ';'.
        If pub_bLoadedSel = True And iRowLast <> -1 Then
            grdYItem.Item(iRowLast, 3) = "" 'Default to unselected
            grdYItem.Item(iRowLast, 4) = ""
            For i = 0 To grdTxt.RowCount - 1
                If grdYItem.Item(iRowLast, 3) <> "" Then grdYItem.Item(iRowLast, 3) += ";"
                If grdYItem.Item(iRowLast, 4) <> "" Then grdYItem.Item(iRowLast, 4) += ";"
                grdYItem.Item(iRowLast, 3) += ";"
                grdYItem.Item(iRowLast, 4) += grdTxt.Item(i, 0)
            Next
        End If

        ' Deleting row 0 RowCount times empties the grid. An empty column 4 still splits into one
        ' empty part, so the new row shows one blank line.
        If iRowNew <> -1 Then
            For i = 0 To grdTxt.RowCount - 1
                grdTxt.Delete(0)
            Next
            asData = Split(grdYItem.Item(iRowNew, 4), ";")
            For i = 0 To UBound(asData)
                grdTxt.AddRow(asData(i))
            Next
        End If

    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Same exchange as grdTxt_Select for the pick list: column 3 of an item row holds id;ref pairs
    ''' of the picked entries and column 4 the text shown for them.
    ''' </summary>
    Private Sub grdSel_Select(ByVal iRowLast As Integer, ByVal iRowNew As Integer)
        '____________________________________________________________________________________________________________________________________
        Dim bFirstSel As Boolean = True         'Are we saving our first selected record

        Dim i As Integer
        Dim j As Integer
        Dim asData() As String

        ' Only rows flagged "1" in column 2 are written. Picked rows (12, "A", no description) and
        ' (15, "B", "Bee") give column 3 "12;A;15;B" and column 4 "A;Bee"; bFirstSel keeps a
        ' leading ';' out.
        If pub_bLoadedSel = True And iRowLast <> -1 Then
            grdYItem.Item(iRowLast, 3) = "" 'Default to unselected
            grdYItem.Item(iRowLast, 4) = ""
            For j = 0 To grdSel.RowCount - 1
                If grdSel.Item(j, 2) = "1" Then
                    If bFirstSel = True Then
                        bFirstSel = False
                    Else
                        grdYItem.Item(iRowLast, 3) += ";"
                        grdYItem.Item(iRowLast, 4) += ";"
                    End If
                    grdYItem.Item(iRowLast, 3) += grdSel.Item(j, 0) + ";" + grdSel.Item(j, 1)
                    If grdSel.Item(j, 3) = "" Then
                        grdYItem.Item(iRowLast, 4) += grdSel.Item(j, 1)
                    Else
                        grdYItem.Item(iRowLast, 4) += grdSel.Item(j, 3)
                    End If
                End If
            Next
        End If

        ' Reloading is skipped when grdSel is empty or iRowNew is -1, which grdSel_MouseDown
        ' passes to write back only.
        If iRowNew <> -1 And grdSel.RowCount - 1 <> -1 Then           ' If records to move
            ' All flags are cleared before matching, so picks of the previous item do not carry
            ' over.
            For i = 0 To grdSel.RowCount - 1              'Must do this first line by line
                grdSel.Item(i, 2) = "0"
            Next
            asData = Split(grdYItem.Item(iRowNew, 3), ";")
            ' Stepping by 2 reads only the ids of the id;ref pairs; each is compared with grdSel's
            ' trimmed column 0, and the current row ends on the last match.
            For j = 0 To UBound(asData) Step 2
                For i = 0 To grdSel.RowCount - 1
                    If grdSel.Item(i, 0).ToString.Trim = asData(j) Then
                        grdSel.Item(i, 2) = "1"
                        grdSel.Row = i
                    End If
                Next
            Next
        End If
    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Picked rows, flag "1" in column 2, are painted light blue, the only visible sign of a pick
    ''' since column 2 is hidden.
    ''' </summary>
    Private Sub grdSel_FetchRowStyle(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles grdSel.FetchRowStyle
        '____________________________________________________________________________________________________________________________________
        If grdSel.Item(e.Row, 2).ToString.Trim = "1" Then
            e.CellStyle.BackColor = Color.LightBlue
        End If
    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' The current row follows the pointer; a position outside the rows leaves the current row as
    ''' it is.
    ''' </summary>
    Private Sub grdSel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSel.MouseMove
        '____________________________________________________________________________________________________________________________________
        Dim rowIndex As Integer = grdSel.RowContaining(e.Y)

        If rowIndex >= 0 Then
            grdSel.Row = rowIndex
        End If

    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' A click toggles the clicked row when the current code allows several picks, otherwise makes
    ''' it the only pick, then copies the picks into the current item row.
    ''' </summary>
    Private Sub grdSel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSel.MouseDown
        '____________________________________________________________________________________________________________________________________
        Dim rowIndex As Integer = grdSel.RowContaining(e.Y)
        Dim i As Integer

        If rowIndex <> -1 And grdSel.Columns.Count > 0 Then
            Dim sMultSel As String = ""
            ' pub_iGrdForSel picks which grid's current GcPos (column 0) indexes pub_Gc. For any
            ' other value sMultSel stays "", and the click acts as a single selection without
            ' auto-save.
            Select Case pub_iGrdForSel
                Case 0 : sMultSel = pub_Gc(grdGcGrp.Columns(0).Value).MultSel
                Case 1 : sMultSel = pub_Gc(grdGcGrpSz.Columns(0).Value).MultSel
                Case 2 : sMultSel = pub_Gc(grdGcGrpPan.Columns(0).Value).MultSel
            End Select

            ' With MultSel "1" a click on a row flagged "0" sets "1" and a second click clears it;
            ' other rows keep their flags.
            If sMultSel = "1" Then
                If grdSel.Item(rowIndex, 2) = "0" Then
                    grdSel.Item(rowIndex, 2) = "1"
                Else
                    grdSel.Item(rowIndex, 2) = "0"
                End If
            Else
                For i = 0 To grdSel.RowCount - 1          'Must do this first line by line
                    grdSel.Item(i, 2) = "0"                 ' Make sure we get rid of other selected records
                Next
                grdSel.Item(rowIndex, 2) = "1"
            End If
            ' Saving at once needs a single-pick code (MultSel "0"), auto mode on (cmdAuto.Tag
            ' "Y") and grdYItem hidden; it saves as save-and-next ("N") while cmdSaveNext is
            ' enabled, else as plain save ("S").
            If sMultSel = "0" And cmdAuto.Tag = "Y" Then
                If grdYItem.Visible = False Then
                    If cmdSaveNext.Enabled = True Then
                        cmdSave_Code("N")
                    Else
                        cmdSave_Code("S")       'Save and next does not do validity or field entry checks on unselected record at bottom of display
                    End If
                End If
            End If
            ' Passing -1 as the new row writes the flags into the current grdYItem row without
            ' reloading grdSel.
            grdSel_Select(grdYItem.Row, -1)       'Also run bottom check when selecting new record -- updates bottom selection
        End If
    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub config_grdYItem()
        '____________________________________________________________________________________________________________________________________
        Dim i As Integer
        Dim j As Integer


        If grdYItem.Columns.Count - 1 >= 0 Then Exit Sub ' Prevent program from recursive loop caused by grdYItem.Collapsed/Expanded which calls config_grdYItem
        ' Five columns: 0 and 1 take the two numbers of each header triple, 2 the item name, 3 the
        ' packed id;ref pairs and 4 the shown values.
        Dim grd_Col(4) As C1.Win.C1TrueDBGrid.C1DataColumn

        For j = 0 To 4
            grd_Col(j) = New C1.Win.C1TrueDBGrid.C1DataColumn
            grdYItem.Columns.Insert(grdYItem.Columns.Count, grd_Col(j))
        Next j

        grdYItem.SetDataBinding()

        grdYItem.Columns(2).Caption = "Item"
        grdYItem.Columns(4).Caption = "Values"

        grdYItem.InsertHorizontalSplit(1)

        ' Split 0 shows only the item name and split 1 only the values; column 3 stays hidden but
        ' carries the picks that grdSel_Select reads and writes.
        For j = 0 To 1
            For i = 0 To grdYItem.Columns.Count - 1
                Select Case j
                    Case 0
                        Select Case i
                            Case 2
                                grdYItem.Splits(j).DisplayColumns(i).Visible = True
                            Case Else
                                grdYItem.Splits(j).DisplayColumns(i).Visible = False
                        End Select
                    Case 1
                        Select Case i
                            Case Is < 4
                                grdYItem.Splits(j).DisplayColumns(i).Visible = False
                            Case Else
                                grdYItem.Splits(j).DisplayColumns(i).Visible = True
                        End Select
                End Select
            Next i
        Next j

        grdYItem.TabAcrossSplits = True
        grdYItem.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        grdYItem.Splits(0).HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None

        ' Split 0 has a fixed width, which load_grdYItem sets to fit the item names.
        grdYItem.Splits(0).SplitSizeMode = C1.Win.C1TrueDBGrid.SizeModeEnum.Exact
        grdYItem.Splits(1).RecordSelectors = False
    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Rebuilds the item rows from a header of name;number;number triples, one row per triple, then
    ''' spreads the packed data string over columns 3 and 4.
    ''' </summary>
    Private Sub load_grdYItem(ByVal sYHdr As String, ByVal sData As String)
        '____________________________________________________________________________________________________________________________________
        Dim i As Integer
        Dim iOffset As Integer
        Dim iColCount As Integer
        Dim iColStart As Integer
        Dim asHdr() As String
        Dim j As Integer
        Dim asData() As String
        Dim iColSize As Integer
        '_________________________________________________________________________________________________________________________________
        pub_grdYItem_NoRowChange = -1
        For i = 0 To grdYItem.RowCount - 1
            grdYItem.Delete(0)
        Next

        pub_grdYItem_NoRowChange = 0
        If sYHdr = "" Then
            ' With no header a single "Item" row is still made.
            sYHdr = "Item;-1;-1" 'Enables DefaultBlank() mandatory paging info to be seen
        End If

        asHdr = Split(sYHdr, ";")
        For j = 0 To UBound(asHdr) Step 3
            ' Each triple name;a;b becomes the fields a, b, name and two empty fields, matching
            ' columns 0 to 4.
            grdYItem.AddRow(asHdr(j + 1) + ";" + asHdr(j + 2) + ";" + asHdr(j) + ";;") '+4 vars
        Next
        If sData <> "" Then
            asData = Split(sData, ";")

            ' sData is read in blocks of 3 × row count: first one display value per row into
            ' column 4, then one id;ref pair per row into column 3. With 2 rows, "a;b;1;x;2;y"
            ' gives row 0 "a" and "1;x", row 1 "b" and "2;y"; a further block would start at part
            ' 6 and append after a ';'.
            iOffset = -1
            iColSize = grdYItem.RowCount * 3
            Do
                iOffset += 1
                ' iColStart points at the row's display value in the current block and iColCount
                ' at its pair, which follows all the block's display values; another block runs
                ' while the next pair index is still inside the data.
                iColCount = iOffset * iColSize + grdYItem.RowCount
                iColStart = iOffset * iColSize

                For i = 0 To grdYItem.RowCount - 1
                    If grdYItem.Item(i, 3) <> "" Then grdYItem.Item(i, 3) += ";"
                    grdYItem.Item(i, 3) += asData(iColCount) + ";"         'ie. iPkID
                    grdYItem.Item(i, 3) += asData(iColCount + 1)
                    If grdYItem.Item(i, 4) <> "" Then grdYItem.Item(i, 4) += ";"
                    grdYItem.Item(i, 4) += asData(iColStart)
                    iColStart += 1
                    iColCount += 2
                Next
            Loop While iColCount <= UBound(asData)
        End If
        ' Split 0 is sized to the autosized name column plus the record selector, so names are not
        ' cut.
        grdYItem.Splits(0).DisplayColumns(2).AutoSize()
        grdYItem.Splits(0).SplitSize = grdYItem.Splits(0).DisplayColumns(2).Width + grdYItem.RecordSelectorWidth

    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub config_grdTxt()
        '____________________________________________________________________________________________________________________________________
        Dim j As Integer


        ' One free-text column, added only when the grid has none; ExtendRightColumn stretches it
        ' to the grid width.
        If grdTxt.Columns.Count - 1 >= 0 Then Exit Sub
        Dim grd_Col(0) As C1.Win.C1TrueDBGrid.C1DataColumn

        For j = 0 To 0
            grd_Col(j) = New C1.Win.C1TrueDBGrid.C1DataColumn
            grdTxt.Columns.Insert(grdTxt.Columns.Count, grd_Col(j))
        Next j

        grdTxt.SetDataBinding()
        grdTxt.Splits(0).ExtendRightColumn = True

    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub config_grdSel()
        '____________________________________________________________________________________________________________________________________
        Dim j As Integer


        If grdSel.Columns.Count - 1 >= 0 Then Exit Sub
        ' Four columns: 0 the hidden id, 1 the ref shown at width 70, 2 the hidden "0"/"1" pick
        ' flag, 3 the description stretched to fill. The shown columns are locked, so picks change
        ' only through grdSel_MouseDown.
        Dim grd_Col(3) As C1.Win.C1TrueDBGrid.C1DataColumn

        For j = 0 To 3
            grd_Col(j) = New C1.Win.C1TrueDBGrid.C1DataColumn
            grdSel.Columns.Insert(grdSel.Columns.Count, grd_Col(j))
        Next j

        grdSel.SetDataBinding()

        grdSel.Splits(0).DisplayColumns(0).Visible = False
        grdSel.Splits(0).DisplayColumns(0).Width = 0

        grdSel.Splits(0).DisplayColumns(1).Visible = True
        grdSel.Splits(0).DisplayColumns(1).Locked = True        'Make sure we cannot edit grd
        grdSel.Splits(0).DisplayColumns(1).Width = 70

        grdSel.Splits(0).DisplayColumns(2).Visible = False
        grdSel.Splits(0).DisplayColumns(2).Width = 0            '1 -> All Records Selected while loading grds -- Does not alter database
        grdSel.Splits(0).DisplayColumns(3).Locked = True
        grdSel.Splits(0).ExtendRightColumn = True
    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub load_grdSel(ByVal nFunc As Integer)
        '____________________________________________________________________________________________________________________________________
        'nFunc = 0, 1, 2: Load Selection box -- Find MK6Info for grd_GcGrp.Columns(0).Value, grdGcGrpPan or grdGcGrpSz tree selection
        '          = 3 -> empty grid

        Dim cmdCode As OleDb.OleDbCommand
        Dim Dr As OleDb.OleDbDataReader

        Dim sSQL As String
        Dim oSQLParam As Object = Nothing
        Dim iGc_Pos As Integer
        Dim i As Integer

        Dim asExt_FloK() As String
        Dim aExt_FloK(0) As struc_GcGrpItem
        ' ReDim to -1 leaves an empty array, so the flow-code fill below adds nothing unless items
        ' were loaded.
        ReDim Preserve aExt_FloK(-1)    'Clear array

        Do While grdSel.RowCount > 0
            grdSel.Delete(0)
        Loop

        sSQL = ""

        Select Case nFunc
            Case 0, 1, 2
                Select Case nFunc
                    ' nFunc picks the grid whose current GcPos names the code: 0 grdGcGrp, 1
                    ' grdGcGrpSz, 2 grdGcGrpPan, the same mapping as pub_iGrdForSel in
                    ' grdSel_MouseDown. nFunc 3 leaves sSQL empty and the grid blank.
                    Case 0 : iGc_Pos = CInt(grdGcGrp.Columns(0).Value)
                    Case 2 : iGc_Pos = CInt(grdGcGrpPan.Columns(0).Value)
                    Case 1 : iGc_Pos = CInt(grdGcGrpSz.Columns(0).Value)
                End Select
                If pub_Gc(iGc_Pos).MK6Info.ToString.Trim.StartsWith("*TBL_") Then Exit Sub 'Flag used to make sure nothing gets populated here -- theorectically this should not happen

                ' A "TBL_" value names a fixed lookup table; an unlisted name leaves sSQL "" and
                ' the list empty. Division-scoped tables pass basSec.sDvn for that table and the
                ' Dvn option as the single '?' parameter.
                If pub_Gc(iGc_Pos).MK6Info.ToString.Trim.StartsWith("TBL_") Then
                    Select Case pub_Gc(iGc_Pos).MK6Info.ToString.Trim
                        Case "TBL_FB_REF"
                            sSQL = "SELECT Fb.FbID, Fb.Ref, Fb.Descr FROM Fb WHERE Fb.Dvn = ? ORDER BY Fb.Act DESC, Fb.Ref"
                            oSQLParam = basSec.sDvn("FB", pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_Dvn)) & ""
                        Case "TBL_KS_REF"
                            sSQL = "SELECT Ks.KsID, Ks.Ref, Ks.Ref AS Descr FROM Ks WHERE Ks.Dvn = ? ORDER BY Ks.Ref"
                            oSQLParam = basSec.sDvn("KS", pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_Dvn)) & ""
                        Case "TBL_USR_NAME"
                            sSQL = "SELECT Usr.UsrID, Usr.Init, Usr.Name FROM Usr ORDER BY Usr.Act DESC, Usr.Init"
                        Case "TBL_SC_REF"
                            sSQL = "SELECT Sc.ScID, Sc.Ref, Sc.Ref AS Descr FROM Sc WHERE Sc.Dvn = ? ORDER BY Sc.Ref"
                            oSQLParam = basSec.sDvn("SC", pub_sGrdGcGrpOpt(co_GrdGcGrpOpt_Dvn)) & ""
                        Case "TBL_GRM_TYPE"
                            sSQL = "SELECT GrmType.GrmTypeID, GrmType.Ref, GrmType.Descr FROM GrmType ORDER BY GrmType.Act DESC, GrmType.Ref"
                    End Select
                ElseIf pub_Gc(iGc_Pos).MK6Info.ToString.Trim = "SYS_FLOW_CODE_" Then
                    ' For "SYS_FLOW_CODE_" the list comes from the group's EXT_FLOK_FUNC code:
                    ' field 5 of its row, when above 0, keys the items loaded into aExt_FloK, and
                    ' sSQL is set to a marker only so that the fill step below runs.
                    For i = 0 To UBound(pub_Gc)
                        If pub_Gc(i).Ref = "EXT_FLOK_FUNC" Then
                            asExt_FloK = Split(get_gc_GetRow(i, False), ";")
                            If asExt_FloK(5) > 0 Then
                                basStrucCode.struc_GcGrpItem_Load("FK;" & asExt_FloK(5), 0, 0, aExt_FloK, pub_cn)
                                sSQL = "EXT_FLOK_FUNC"
                            Else
                                sSQL = ""
                            End If
                            Exit For
                        End If
                    Next
                Else
                    ' Any other value is the Ref of a Gc list: its GcId is looked up, the last row
                    ' read winning, and becomes the parameter of the GcItem query.
                    sSQL = "SELECT Gc.GcId FROM Gc WHERE Gc.Ref = ?"
                    cmdCode = New OleDb.OleDbCommand(sSQL, pub_cn)
                    cmdCode.Parameters.AddWithValue("?", pub_Gc(iGc_Pos).MK6Info.ToString.Trim)
                    Dr = cmdCode.ExecuteReader
                    If Dr.HasRows Then
                        Do While Dr.Read
                            sSQL = "SELECT GcItem.GcItemID, GcItem.Ref, GcItem.Descr, GcItem.Lng FROM GcItem WHERE GcItem.GcID = ?"
                            oSQLParam = Dr.Item(0)
                        Loop

                        ' With TypeInf 1 refs are ordered as numbers through Ref+0, so "2" comes
                        ' before "10"; otherwise they are ordered as text.
                        If pub_Gc(iGc_Pos).TypeInf = 1 Then
                            sSQL += " ORDER BY GcItem.MK6Info, (GcItem.Ref+0)"
                        Else
                            sSQL += " ORDER BY GcItem.MK6Info, GcItem.Ref"
                        End If
                    Else
                        sSQL = ""
                    End If
                    Dr.Close()
                End If
        End Select

        ' Every row is added unpicked, "0" in column 2; grdSel_Select marks the current item's
        ' picks afterwards.
        If sSQL <> "" Then
            Dim i2 As Integer
            If pub_Gc(iGc_Pos).MK6Info.ToString.Trim = "SYS_FLOW_CODE_" Then
                For i2 = 0 To UBound(aExt_FloK)
                    grdSel.AddRow(aExt_FloK(i2).sGcId + ";" + aExt_FloK(i2).sGcRef + ";0;" + aExt_FloK(i2).sGcItemRef)
                Next i2
            Else
                cmdCode = New OleDb.OleDbCommand(sSQL, pub_cn)
                If oSQLParam IsNot Nothing Then cmdCode.Parameters.AddWithValue("?", oSQLParam)
                Dr = cmdCode.ExecuteReader
                Do While Dr.Read
                    grdSel.AddRow(Dr(0).ToString + ";" + Dr(1).ToString + ";0;" + Dr(2).ToString) 'Index, Ref, Not-Selected, Descr
                Loop
            End If
        End If
        grdSel.Splits(0).DisplayColumns(1).AutoSize()
        If pub_Gc(iGc_Pos).MK6Info.ToString.Trim <> "SYS_FLOW_CODE_" AndAlso Dr IsNot Nothing Then Dr.Close()   'Not opned in current subr -> Do not delete in current subr
    End Sub    '____________________________________________________________________________________________________________________________________
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        '____________________________________________________________________________________________________________________________________
        Dim sActiveSQL As String

        sActiveSQL = saveMove(0, True)
    End Sub    '____________________________________________________________________________________________________________________________________
    ''' <summary>
    ''' Save-and-previous goes through the same cmdSave_Code entry as the "N" and "S" saves made in
    ''' grdSel_MouseDown.
    ''' </summary>
    Private Sub cmdSavePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSavePrev.Click
        '____________________________________________________________________________________________________________________________________
        cmdSave_Code("P")
    End Sub
#End Region

End Class
