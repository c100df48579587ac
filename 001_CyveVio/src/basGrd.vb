Imports System.Data.OleDb

Module basGrd
    ''' <summary>
    ''' Set while grd_NextLine runs, so a call made from the row change event it triggers returns
    ''' without moving again.
    ''' </summary>
    Private pub_bIn_grd_NextLine As Boolean = False
    'Use grd_Clear to clear the contents of a grid
    Public Sub grd_Clear(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, Optional ByVal sExcludeExtraRows As String = "N")
        Dim i As Integer

        ' Always deletes index 0, since each delete moves the next row up to 0; the bound is taken
        ' once, so every original row goes.
        For i = 0 To grd.RowCount - 1
            grd.Delete(0)
        Next i
        'The purpose of the exclude extra rows parameter is to do the clean up of grid and yet not leave the grid with two blank lines that allow
        'you to add rows in the grid. Thus under normal conditions, that 2nd parameter should not be sent at all, thus do NOT send it A OK please
        'DO NOT USE ";" as it is the delimiter
        If sExcludeExtraRows = "N" Then
            grd.AddRow(";;")
            grd.AddRow(";;")
        End If
    End Sub

    Public Function get_grd_SingleRow(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal iRow As Integer) As String
        Dim sReturn As String

        sReturn = ""
        For iCol As Integer = 0 To grd.Columns.Count - 1
            ' Joins the cells with ";" in the same form AddRow takes; cells "5", "ab", "x" give
            ' "5;ab;x".
            sReturn += grd(iRow, iCol).ToString
            If iCol <> grd.Columns.Count - 1 Then
                sReturn += ";"
            End If
        Next
        Return sReturn

    End Function
    Public Sub grd_AddRow(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal sRow As String, ByVal iId As Integer, ByVal sDescr As String)
        grd.AddRow(sRow)
        ' Overwrites columns 0 and 2 of the new last row, whatever sRow put there.
        grd(grd.RowCount - 1, 0) = iId
        grd(grd.RowCount - 1, 2) = sDescr
        grd.Splits(0).DisplayColumns(2).AutoSize()
        grd.Splits(0).SplitSize = grd.Splits(0).DisplayColumns(1).Width + grd.Splits(0).DisplayColumns(2).Width + grd.Splits(0).RecordSelectorWidth

    End Sub
    Public Sub grd_TidyAfterAdd(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, Optional ByVal iColumnToCheck As Integer = -1, Optional ByVal sExcludeExtraRows As String = "N")
        Dim bNoBlankFound As Boolean
        Dim iCheck As Integer
        iCheck = 1
        If iColumnToCheck <> -1 Then
            iCheck = iColumnToCheck
        End If
        ' Restarts the scan after every delete, because a delete shifts later rows up and changes
        ' RowCount; the loop ends only after a full pass finds no blank row.
        Do
            bNoBlankFound = True
            For n As Integer = 0 To grd.RowCount - 1
                If grd(n, iCheck).ToString = "" Then
                    grd.Delete(n)
                    bNoBlankFound = False
                    Exit For
                End If
            Next
        Loop Until bNoBlankFound
        'The purpose of the exclude extra rows parameter is to do the clean up of grid and yet not leave the grid with two blank lines that allow
        'you to add rows in the grid. Thus under normal conditions, that 2nd parameter should not be sent at all, thus do NOT send it A OK please
        If sExcludeExtraRows = "N" Then
            If grd.RowCount = 0 Then
                grd.AddRow(";;")
                grd.AddRow(";;")
            Else
                ' Every blank row was deleted above, so the last row is filled here; after the
                ' first AddRow the old last row sits at RowCount - 2, so both checks pass and the
                ' grid ends with exactly two blank rows.
                If grd(grd.RowCount - 1, iCheck).ToString <> "" Then
                    grd.AddRow(";;")
                End If
                If grd(grd.RowCount - 2, iCheck).ToString <> "" Then
                    grd.AddRow(";;")
                End If
            End If
        End If
        grd.Splits(0).DisplayColumns(1).AutoSize()
        ' Adds 20 to the autosized width.
        grd.Splits(0).DisplayColumns(1).Width = grd.Splits(0).DisplayColumns(1).Width + 20
        grd.Splits(0).DisplayColumns(2).AutoSize()
        If grd.Splits.Count > 0 Then
            grd.Splits(0).SplitSize = grd.Splits(0).DisplayColumns(1).Width + grd.Splits(0).DisplayColumns(2).Width + grd.Splits(0).RecordSelectorWidth
        End If

    End Sub
    ''' <summary>
    ''' Not a pure count: it deletes blank rows above the last two, then returns the index of the
    ''' last row with column 1 filled, or -1. Three filled rows at 0 to 2 return 2.
    ''' </summary>
    Public Function get_RowCount(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As Integer
        Dim bNoBlankFound As Boolean
        Dim i As Integer
        Do
            bNoBlankFound = True
            ' Stops at RowCount - 3 so the last two rows, the blank entry lines, are never
            ' deleted.
            For n As Integer = 0 To grd.RowCount - 3
                If grd(n, 1).ToString = "" Then
                    grd.Delete(n)
                    bNoBlankFound = False
                    Exit For
                End If
            Next
        Loop Until bNoBlankFound
        For i = grd.RowCount - 1 To 0 Step -1
            If grd(i, 1).ToString <> "" Then
                Exit For
            End If
        Next
        If i >= 0 AndAlso grd(i, 1).ToString <> "" Then
            get_RowCount = i
        Else
            get_RowCount = -1
        End If
    End Function
    Public Sub grd_Sort(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal iCol As Integer)
        'NOTE, this routine may fail if there blank lines interspersed in the grid
        Dim bSorting As Boolean
        Dim bNeedSort As Boolean
        ' Counts filled rows minus one, so the sort assumes the filled rows sit together at the
        ' top; four filled rows give 3 and compare pairs (0,1), (1,2), (2,3).
        Dim iMaxRow As Integer = -1
        Dim sHoldCell As String
        For i As Integer = 0 To grd.RowCount - 1
            If grd(i, 1).ToString.Trim <> "" Then
                iMaxRow += 1
            End If
        Next

        ' Bubble sort: passes repeat until one pass makes no swap. Column 0 compares as numbers,
        ' any other column as text.
        Do
            bSorting = False
            For iRow As Integer = 0 To iMaxRow - 1
                If grd(iRow, 1) <> "" Then
                    bNeedSort = False
                    Select Case iCol
                        Case 0
                            'We may need to convert to double to sort in perfect order, 1,2,3,10,11,12 instead of 1,10.11.12.2.3
                            If CDbl(grd(iRow, iCol)) > CDbl(grd(iRow + 1, iCol)) Then
                                bNeedSort = True
                            End If
                        Case Else
                            If grd(iRow, iCol) > grd(iRow + 1, iCol) Then
                                bNeedSort = True
                            End If
                    End Select
                    ' Swaps every column as text so the whole row moves together.
                    If bNeedSort Then
                        bSorting = True
                        For i As Integer = 0 To grd.Columns.Count - 1
                            sHoldCell = grd(iRow, i).ToString
                            grd(iRow, i) = grd(iRow + 1, i).ToString
                            grd(iRow + 1, i) = sHoldCell
                        Next
                    End If
                End If
            Next
        Loop Until Not bSorting

    End Sub
    Public Sub grd_Paste(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByRef sCutArray(,) As String)
        'Pasting Cut items
        '-----------------------------------------
        Dim i As Integer
        Dim c As Integer
        Dim iNextPos As Integer
        If UBound(sCutArray) > 0 Then
            grd.SelectedRows.Clear()
            ' The pasted rows must fit inside the rows already in the grid; with 10 rows, current
            ' row 7 and 3 items, 7 + 3 = 10 is over 9 and the paste is refused.
            If grd.Row + UBound(sCutArray) > grd.RowCount - 1 Then
                MsgBox("There is not enough room to paste the selection, paste them higher up in the list", MsgBoxStyle.Critical, "Paste failed")
            Else
                Call grd_InsertRows(grd, True, UBound(sCutArray))
                ' grd_InsertRows leaves grd.Row on the first inserted blank row, so filling starts
                ' there.
                iNextPos = grd.Row
                For i = 1 To UBound(sCutArray)
                    For c = 0 To grd.Columns.Count - 1
                        grd(iNextPos, c) = sCutArray(i, c)
                    Next
                    iNextPos += 1
                Next
                ' Resetting to one row makes UBound 0, which every routine here reads as an empty
                ' buffer, so the same items cannot be pasted twice.
                ReDim sCutArray(0, grd.Columns.Count)
            End If
        End If
    End Sub
    Public Function grd_Copy(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByRef sCutArray(,) As String) As Boolean
        'Helper routine for copying selected items to array for later copying
        Dim bCopyOK As Boolean = True
        'Helper routines for tracking the cut area
        Dim iSelRowNumb As Integer
        Dim iCount As Integer
        Dim c As Integer
        ' Returns False only when the user refuses to overwrite items already held.
        If UBound(sCutArray) > 0 AndAlso MsgBox("Items have already been cut or copied, if you continue the previous items will be lost.  Continue?", MsgBoxStyle.YesNo, "Check action") = MsgBoxResult.No Then
            bCopyOK = False
        Else
            iSelRowNumb = 0
            ' With no selection the current row is used.
            If grd.SelectedRows.Count = 0 Then
                grd.SelectedRows.Add(grd.Bookmark)
            End If
            For Each iRow As Integer In grd.SelectedRows
                If grd(iRow, 1).ToString.Trim <> "" Then iSelRowNumb += 1
            Next
            ' Rows 1 to n hold the copied lines; row 0 stays empty, and UBound 0 means nothing is
            ' held.
            ReDim sCutArray(iSelRowNumb, grd.Columns.Count)
            iSelRowNumb = 0
            iCount = 0
            'Cut to array
            For Each iRow As Integer In grd.SelectedRows
                iCount += 1
                If grd(iRow, 1).ToString.Trim <> "" Then
                    iSelRowNumb = iSelRowNumb + 1
                    'Cut the bookmark rows 1 at a time
                    For c = 0 To grd.Columns.Count - 1
                        sCutArray(iSelRowNumb, c) = grd(iRow, c).ToString
                    Next
                End If
            Next
            grd.SelectedRows.Clear()
        End If
        Return bCopyOK
    End Function
    ''' <summary>
    ''' Same as grd_Copy, then removes the selected rows by shifting text up; the grid keeps its row
    ''' count, rows are emptied rather than deleted.
    ''' </summary>
    Public Function grd_Cut(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByRef sCutArray(,) As String) As Boolean
        'Helper routine for cutting selected items to array for later copying
        Dim bCutOK As Boolean = True
        Dim i As Integer
        'Helper routines for tracking the cut area
        Dim iSelRowNumb As Integer
        Dim iCount As Integer
        Dim c As Integer
        If UBound(sCutArray) > 0 AndAlso MsgBox("Items have already been cut or coppied, if you continue the previous items will be lost.  Continue?", MsgBoxStyle.YesNo, "Check action") = MsgBoxResult.No Then
            bCutOK = False
        Else
            iSelRowNumb = 0
            If grd.SelectedRows.Count = 0 Then
                grd.SelectedRows.Add(grd.Bookmark)
            End If
            For Each iRow As Integer In grd.SelectedRows
                If grd(iRow, 1).ToString.Trim <> "" Then iSelRowNumb += 1
            Next
            ReDim sCutArray(iSelRowNumb, grd.Columns.Count)
            ' Holds every selected row, blank or not, so blank selected rows are closed up as well
            ' even though they are not copied to the array.
            Dim sBook(grd.SelectedRows.Count - 1)
            iSelRowNumb = 0
            iCount = 0
            'Cut to array
            For Each iRow As Integer In grd.SelectedRows
                sBook(iCount) = iRow
                iCount += 1
                If grd(iRow, 1).ToString.Trim <> "" Then
                    iSelRowNumb = iSelRowNumb + 1
                    'Cut the bookmark rows 1 at a time
                    For c = 0 To grd.Columns.Count - 1
                        sCutArray(iSelRowNumb, c) = grd(iRow, c).ToString
                    Next
                End If

            Next
            ' Sorting the row numbers ascending and then working from the highest index down means
            ' each removal only shifts rows below rows already handled, so the indices still to
            ' process stay valid.
            Array.Sort(sBook)
            'LOOK AT EACH ROW IN SELECTION FROM BOTTOM UP
            For iRow = UBound(sBook) To 0 Step -1
                Dim iRealRow As Integer
                iRealRow = sBook(iRow)
                'BUBBLE UP ALL TEXT UNDER THIS ROW
                For r = iRealRow To grd.RowCount - 2
                    'BUBBLE UP ROW BY ROW
                    For c = 0 To grd.Columns.Count - 1
                        grd(r, c) = grd(r + 1, c)
                    Next
                Next
                'STRIP OUT THE EXTRA ROW AT END
                For i = 0 To grd.Columns.Count - 1
                    grd(grd.RowCount - 1, i) = ""
                Next
            Next

            grd.SelectedRows.Clear()
        End If
        Return bCutOK
    End Function
    ''' <summary>
    ''' Same steps as grd_Cut but returns nothing, so the caller cannot tell whether the user
    ''' declined. Rows are counted and copied only when column iColToCheck is filled.
    ''' </summary>
    Public Sub grd_Cut_Special(ByVal iFunc As Integer, ByVal iColToCheck As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByRef sCutArray(,) As String)
        'Special cut is just like cut except that you specify column to check which if empty the row is not copied
        '1 object to check for blank, 2 honestly not sure, will probably find concract numbers
        '-----------------------------------------
        Dim i As Integer
        Dim c As Integer
        'Helper routines for tracking the cut area
        Dim iSelRowNumb As Integer
        Dim iCount As Integer

        'Were items already cut
        '--------------------------------------
        If UBound(sCutArray) > 0 AndAlso MsgBox("Items have already been cut, if you continue the previous items that were cut will be lost.  Continue?", MsgBoxStyle.YesNo, "Check action") = MsgBoxResult.No Then
            'Do Nothing
        Else
            'Cut the rows
            '-------------------------
            iSelRowNumb = 0
            If grd.SelectedRows.Count = 0 Then
                grd.SelectedRows.Add(grd.Bookmark)
            End If
            For Each iRow As Integer In grd.SelectedRows
                If grd(iRow, iColToCheck).ToString.Trim <> "" Then iSelRowNumb += 1
            Next
            ReDim sCutArray(iSelRowNumb, grd.Columns.Count)
            Dim sBook(grd.SelectedRows.Count - 1)
            iSelRowNumb = 0
            iCount = 0
            'Cut to array
            For Each iRow As Integer In grd.SelectedRows
                sBook(iCount) = iRow
                iCount += 1
                If grd(iRow, iColToCheck).ToString.Trim <> "" Then
                    iSelRowNumb = iSelRowNumb + 1
                    'Cut the bookmark rows 1 at a time
                    For c = 0 To grd.Columns.Count - 1
                        sCutArray(iSelRowNumb, c) = grd(iRow, c).ToString
                    Next
                End If
            Next

            Array.Sort(sBook)
            'LOOK AT EACH ROW IN SELECTION FROM BOTTOM UP
            For iRow = UBound(sBook) To 0 Step -1
                Dim iRealRow As Integer
                iRealRow = sBook(iRow)
                'BUBBLE UP ALL TEXT UNDER THIS ROW
                For r = iRealRow To grd.RowCount - 2
                    'BUBBLE UP ROW BY ROW
                    For c = 0 To grd.Columns.Count - 1
                        grd(r, c) = grd(r + 1, c)
                    Next
                Next
                'STRIP OUT THE EXTRA ROW AT END
                For i = 0 To grd.Columns.Count - 1
                    grd(grd.RowCount - 1, i) = ""
                Next
            Next

            grd.SelectedRows.Clear()

        End If
    End Sub
    ''' <summary>
    ''' Adds iNumInsert rows at the bottom, shifts text down by that many and blanks the gap.
    ''' Current row 4, two rows above: rows 4 onward move to 6 onward and rows 4 and 5 are cleared.
    ''' Below inserts start at current row + 1.
    ''' </summary>
    Public Sub grd_InsertRows(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal bAbove As Boolean, ByVal iNumInsert As Integer)
        'Inserts rows before or below current row
        '-----------------------------------------
        Dim c As Integer
        Dim iStartRow As Integer

        grd.AddRows(iNumInsert)
        If bAbove Then
            iStartRow = grd.Row
        Else
            iStartRow = grd.Row + 1
        End If
        'BUBBLE DOWN ALL TEXT UNDER THIS ROW
        For r = grd.RowCount - 1 To iStartRow + iNumInsert Step -1
            'BUBBLE DOWN ROW BY ROW
            For c = 0 To grd.Columns.Count - 1
                grd(r, c) = grd(r - iNumInsert, c)
            Next
        Next
        'CLEAR INSERTED ROWS
        For r = iStartRow To iStartRow + iNumInsert - 1
            For c = 0 To grd.Columns.Count - 1
                grd(r, c) = ""
            Next
        Next
        ' Leaves focus on column 1 of the first inserted row.
        grd.Focus()
        grd.Col = 1
        grd.Row = iStartRow

    End Sub
    Public Sub grd_InsAbove(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        'Called to insert a blank row above a the current row
        '-----------------------------------------
        If grd.Columns(1).Value.ToString = "" Then
            MsgBox("The current row is already empty", MsgBoxStyle.Critical, "Insert error")
        Else
            Call grd_InsertRows(grd, True, 1)
        End If

    End Sub
    Public Sub grd_InsBelow(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        'Called to insert a blank row Below a the current row
        '-----------------------------------------
        If grd.Columns(1).Value.ToString = "" Then
            MsgBox("The current row is already empty", MsgBoxStyle.Critical, "Insert error")
            '****NOTE COMPLICATED, DEPENDS ON WHEN IT IS COMPANY/CONTACT/BARCODES
        ElseIf grd.Row = grd.RowCount - 1 Then
            MsgBox("Can not insert a row after last item", MsgBoxStyle.Critical, "Insert error")
        Else
            Call grd_InsertRows(grd, False, 1)
        End If

    End Sub
    Public Function grd_BlankRows(ByVal bAddBlank As Boolean, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As Boolean
        'This routine is specific to the following, otherwise not useful.  NOTE PROGRAM DEPENDS ON GRID IN CLASS USING
        '-------------------------------------------
        '1.  A column called "Row", vital the the first real column in left part of split
        '2.  A right part of split with compete row information
        '3.  A split that has exactly 2 rows (1 blank and 1 filled)
        '
        'The routine will always add/maintain a blank line at end of grid if the bAddBlank is set to true
        '
        'NOTE if program just checks if a row exists in an order/contact then their is no wors to put here
        '-------------------------------------------
        Dim bContinue As Boolean = True

        If bAddBlank Then
            ' Reads the last two rows, so the grid needs at least two; adds one blank line when
            ' either is filled.
            If grd(grd.RowCount - 1, 1).ToString <> "" Or grd(grd.RowCount - 2, 1).ToString <> "" Then
                grd.AddRow(";;")
            End If
        End If

        ' In the right split on a row with empty column 1 there is nothing to edit, so it returns
        ' False and goes back to column 1 of the left split.
        If grd.SplitIndex = 1 And grd(grd.Row, 1).ToString = "" Then
            bContinue = False
            grd.SplitIndex = 0
            grd.Col = 1
        End If
        Return bContinue
    End Function
    Public Sub grd_NextLine(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        'Use when going from down to a new line, It will move to the next line accounting for the last line overlapping problems
        'this program is called a lot, lets track it and ensure no recursion is happening
        If pub_bIn_grd_NextLine = False Then
            ' Moves the cursor in the grid's row/col change handling, hence the guard against
            ' nesting.
            pub_bIn_grd_NextLine = True
            grd.Col = 1
            If grd.Row <> grd.RowCount - 1 Then
                grd.Row = grd.Row + 1
            Else
                'IMPORTANT, SETTING ROW TO + infinity DOES NOT ALWAYS TRIGGER
                'THE ROW COL CHANGE EVENT, THUS MOVE UP FIRST THAN DOWN WHICH ONLY HAPPENS AT THE END
                grd.Row = grd.Row - 1
                grd.Row = grd.Row + 1
            End If
            ' Always ends in the left split.
            grd.SplitIndex = 0
            pub_bIn_grd_NextLine = False
        End If
    End Sub
    ''' <summary>
    ''' Moves up at most one row per call, so editing never starts below a blank row in the check
    ''' column.
    ''' </summary>
    Public Function grd_BeforeColEdit(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, Optional ByVal iColumnToCheck As Integer = -1) As Boolean
        'Called in the CB before column edit, returns TRUE if move to previous row is necessary, else FALSE
        '-------------------------------------------
        Dim iCheck As Integer
        iCheck = 1
        If iColumnToCheck <> -1 Then
            iCheck = iColumnToCheck
        End If
        grd_BeforeColEdit = False
        If grd.Row > 0 Then
            If grd(grd.Row - 1, iCheck).ToString = "" Then
                grd.Row = grd.Row - 1
                grd_BeforeColEdit = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Column 0 is hidden in both splits; columns 1 and 2 show only on the left, the rest only on
    ''' the right, so each visible column appears once.
    ''' </summary>
    Public Sub grd_AddStandardSplit(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        grd.InsertHorizontalSplit(1)
        Dim iSplit As Integer
        Dim iCol As Integer
        For iSplit = 0 To 1
            For iCol = 0 To grd.Columns.Count - 1
                Select Case iSplit
                    Case 0
                        'First split
                        Select Case iCol
                            Case 1, 2
                                grd.Splits(iSplit).DisplayColumns(iCol).Visible = True
                            Case Else
                                grd.Splits(iSplit).DisplayColumns(iCol).Visible = False
                        End Select
                    Case 1  'FIRST 2 DISPLAY COLUMNS JUST LIKE NORMAL
                        Select Case iCol
                            Case 0, 1, 2    'JUST COLUMNS USED IN ORIG PRG GRID
                                grd.Splits(iSplit).DisplayColumns(iCol).Visible = False
                            Case Else
                                grd.Splits(iSplit).DisplayColumns(iCol).Visible = True
                        End Select
                End Select
            Next iCol
        Next iSplit
        grd.TabAcrossSplits = True
        grd.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        grd.Splits(0).HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None
        ' Exact mode makes SplitSize the fixed width of the left split; this width leaves out the
        ' record selector, while grd_AddRow and grd_TidyAfterAdd include it.
        grd.Splits(0).SplitSizeMode = C1.Win.C1TrueDBGrid.SizeModeEnum.Exact
        grd.Splits(0).SplitSize = grd.Splits(0).DisplayColumns(1).Width + grd.Splits(0).DisplayColumns(2).Width
        grd.Splits(1).RecordSelectors = False

    End Sub
    Public Sub grd_RowColChange(ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid, Optional ByVal iColumnToCheck As Integer = -1, Optional ByVal sExcludeExtraRows As String = "N")
        'Acts as glue bewteen pressing an edit button on grid and the row col change which adds new lines
        '-------------------------------------------
        '1.  Checks and adds a line
        '2.  Returns grid back to first column
        '3.  Row Size
        Dim bContinue As Boolean = True
        Dim iCheck As Integer
        iCheck = 1
        If iColumnToCheck <> -1 Then
            iCheck = iColumnToCheck
        End If
        If grd.RowCount > 0 Then
            'The purpose of the exclude extra rows parameter is to do the clean up of grid and yet not leave the grid with two blank lines that allow
            'you to add rows in the grid. Thus under normal conditions, that 2nd parameter should not be sent at all, thus do NOT send it A OK please
            If sExcludeExtraRows = "N" Then
                If grd(grd.RowCount - 1, iCheck).ToString <> "" Or grd(grd.RowCount - 2, iCheck).ToString <> "" Then
                    grd.AddRow(";;")
                End If
            End If
            ' Same test as grd_BlankRows, using the check column.
            If grd.SplitIndex = 1 And grd(grd.Row, iCheck).ToString = "" Then
                bContinue = False
                grd.SplitIndex = 0
                grd.Col = 1
            End If
            If grd.SplitIndex = 1 And bContinue Then
                ' Tabbing past the last column in the right split wraps to column 1 of the next
                ' row in the left split.
                If grd.Col = grd.Columns.Count - 1 Then
                    grd.Col = 1
                    grd.Row = grd.Row + 1
                    grd.SplitIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills strScl from ScScl in Pos order, then sets descriptions from ScSclLng for iScSclLngID.
    ''' </summary>
    Public Sub load_struc_Scl(ByVal iScSclLngID As Integer, ByRef strScl() As struc_Scl, ByRef cn As OleDbConnection)

        Dim da As New OleDb.OleDbDataAdapter
        Dim sSql As String
        Dim cmm As OleDbCommand
        Dim ds As DataSet

        sSql = "SELECT ScScl.Pos, ScScl.Scl, ScScl.SclSite FROM ScScl ORDER BY ScScl.Pos"
        cmm = New OleDbCommand(sSql, cn)
        da.SelectCommand = cmm
        ds = New DataSet
        ' Fill opens cn if it is closed and closes it again afterwards; an open connection is left
        ' open.
        da.Fill(ds)
        da.Dispose()
        ' Resizes to the number of ScScl rows; every field is reassigned below.
        ReDim Preserve strScl(ds.Tables(0).Rows.Count - 1)
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            strScl(i).iPos = CInt(ds.Tables(0).Rows(i)("Pos"))
            strScl(i).sScl = ds.Tables(0).Rows(i)("Scl").ToString.Trim
            strScl(i).sSclSite = ds.Tables(0).Rows(i)("SclSite").ToString.Trim
            ' The display name is SclSite when it is filled, else Scl.
            If strScl(i).sSclSite = "" Then
                strScl(i).sSclDisp = strScl(i).sScl
            Else
                strScl(i).sSclDisp = strScl(i).sSclSite
            End If
            ' Stays empty for any scale with no matching ScSclLng row.
            strScl(i).sDescr = ""
        Next

        ' iScSclLngID is an Integer, so only a number goes into the SQL text.
        sSql = "SELECT ScSclLng.Scl, ScSclLng.Descr FROM ScSclLng WHERE ScSclLng.ScSclLngID = " & iScSclLngID.ToString
        cmm = New OleDbCommand(sSql, cn)
        da.SelectCommand = cmm
        ds = New DataSet
        da.Fill(ds)
        da.Dispose()
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            For j As Integer = 0 To UBound(strScl)
                ' Matches on trimmed Scl; every entry with that Scl gets the description, and if
                ' several rows share a Scl the last one wins.
                If strScl(j).sScl = ds.Tables(0).Rows(i)("Scl").ToString.Trim Then
                    strScl(j).sDescr = ds.Tables(0).Rows(i)("Descr").ToString.Trim
                End If
            Next
        Next i

    End Sub

End Module
