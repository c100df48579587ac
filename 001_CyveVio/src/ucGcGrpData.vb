' Manages three grids that list the entries of the shared pub_Gc array, and lays out the grids on
' the edit tab. Entries are split by two flags into a plain grid, a size grid and a panel grid.
' load_Initial_Rows gives each entry one row and stores its array index in column 0, so later
' lookups can match grid rows back to pub_Gc. get_gc_GetRowFor and get_gc_GetRowNumber turn an ID
' or reference into that index, and get_gc_GetRow turns the matching grid row into a semicolon
' string. Row changes must be followed by resize_AllCols and resize_grids, and load_Col builds
' columns only while the plain grid has none, so delete_AllCloumns must run before columns can be
' rebuilt.
Imports CyveVio.basConst
Imports CyveVio.basShared
Imports CyveVio.basStrucCode
Imports C1.Win.C1TrueDBGrid

Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl


#Region "Public Vars"

#End Region

#Region "Public Functions for Other Users"
    ''' <summary>
    ''' Looks up the entry by its reference. It then appends a space and the text to the description
    ''' column of every row, in all three grids, whose column 0 holds that index. Column widths are
    ''' recomputed at the end because the longer text widens column 2.
    ''' </summary>
    Public Sub set_gc_AppendDesc(ByVal sGcRef As String, ByVal sTxt As String)
        Dim iGcNum As Integer
        Dim i As Integer

        iGcNum = struc_Gc_iItemPos("Ref;" & sGcRef & ";0", pub_Gc)

        For i = 0 To grdGcGrp.RowCount - 1
            If grdGcGrp(i, 0) = iGcNum Then
                grdGcGrp(i, 2) = grdGcGrp(i, 2) + " " + sTxt
            End If
        Next i

        For i = 0 To grdGcGrpSz.RowCount - 1
            If grdGcGrpSz(i, 0) = iGcNum Then
                grdGcGrpSz(i, 2) = grdGcGrpSz(i, 2) + " " + sTxt
            End If
        Next i

        For i = 0 To grdGcGrpPan.RowCount - 1
            If grdGcGrpPan(i, 0) = iGcNum Then
                grdGcGrpPan(i, 2) = grdGcGrpPan(i, 2) + " " + sTxt
            End If
        Next i

        resize_AllCols()
    End Sub
    ''' <summary>
    ''' sParam is "GcID;Ref". A non-empty first field wins, and the reference is tried only when the
    ''' first field is empty. Returns the row string with all cells included, or an empty string
    ''' when neither field is given or iNum stays -1.
    ''' </summary>
    Public Function get_gc_GetRowFor(ByVal sParam As String) As String
        Dim ret As String = ""
        Dim iNum As Integer = -1
        Dim sS() As String


        sS = Split(sParam, ";")

        If sS(0) <> "" Then
            iNum = struc_Gc_iItemPos("GcID;" & sS(0) & ";0", pub_Gc)
        ElseIf sS(1) <> "" Then
            iNum = struc_Gc_iItemPos("Ref;" & sS(1) & ";0", pub_Gc)
        End If
        If iNum <> -1 Then
            ret = get_gc_GetRow(iNum, True)
        End If

        get_gc_GetRowFor = ret
    End Function

    ''' <summary>
    ''' Uses the same lookup as get_gc_GetRowFor but returns the pub_Gc index itself, or -1 when
    ''' both fields are empty.
    ''' </summary>
    Public Function get_gc_GetRowNumber(ByVal sParam As String) As Integer
        Dim ret As Integer = -1
        Dim iNum As Integer = -1
        Dim sS() As String

        sS = Split(sParam, ";")

        If sS(0) <> "" Then
            iNum = struc_Gc_iItemPos("GcID;" & sS(0) & ";0", pub_Gc)
        ElseIf sS(1) <> "" Then
            iNum = struc_Gc_iItemPos("Ref;" & sS(1) & ";0", pub_Gc)
        End If
        ret = iNum

        get_gc_GetRowNumber = ret
    End Function

    ''' <summary>
    ''' The flag pair picks the grid and the type code. 0/0 gives the plain grid (0), any MultSz "1"
    ''' gives the size grid (1), and MultPan "1" alone gives the panel grid (2). Flag values other
    ''' than "0" or "1" match no branch and return an empty string.
    ''' </summary>
    Public Function get_gc_GetRow(ByVal iRow As Integer, ByVal bIgnoreInherit As Boolean) As String
        Dim ret As String = ""

        If pub_Gc(iRow).MultPan = "0" And pub_Gc(iRow).MultSz = "0" Then
            ret = get_gc_GetSingleRow(iRow, 0, bIgnoreInherit, grdGcGrp)
        ElseIf pub_Gc(iRow).MultPan = "0" And pub_Gc(iRow).MultSz = "1" Then
            ret = get_gc_GetSingleRow(iRow, 1, bIgnoreInherit, grdGcGrpSz)
        ElseIf pub_Gc(iRow).MultPan = "1" And pub_Gc(iRow).MultSz = "1" Then
            ret = get_gc_GetSingleRow(iRow, 1, bIgnoreInherit, grdGcGrpSz)
        ElseIf pub_Gc(iRow).MultPan = "1" And pub_Gc(iRow).MultSz = "0" Then
            ret = get_gc_GetSingleRow(iRow, 2, bIgnoreInherit, grdGcGrpPan)
        End If

        get_gc_GetRow = ret
    End Function
    ''' <summary>
    ''' Output starts "type;GcID;Ref;MK6Info". For each grid row whose column 0 equals iRow, it adds
    ''' one field per column from 4 to the last. When column 3 is non-empty and bIgnoreInherit is
    ''' False, empty fields are added instead, so the field count stays the same. Example: type 1,
    ''' GcID 7, Ref "A", MK6Info "B" and one matching row in a 7-column grid holding x, y, z gives
    ''' "1;7;A;B;x;y;z".
    ''' </summary>
    Private Function get_gc_GetSingleRow(ByVal iRow As Integer, ByVal iGrd As Integer, ByVal bIgnoreInherit As Boolean, ByRef grd As C1TrueDBGrid) As String
        Dim ret As String
        Dim X As Integer, Y As Integer

        ret = iGrd.ToString & ";" & pub_Gc(iRow).GcID.ToString & ";" & pub_Gc(iRow).Ref.ToString.Trim & ";" & pub_Gc(iRow).MK6Info.ToString.Trim
        For X = 0 To grd.RowCount - 1
            If grd(X, 0) = iRow Then
                For Y = 4 To grd.Columns.Count - 1
                    If grd(X, 3) = "" Or bIgnoreInherit = True Then
                        ret = ret & ";" & grd(X, Y).ToString.Trim
                    Else
                        ret = ret & ";"
                    End If
                Next
            End If
        Next

        get_gc_GetSingleRow = ret
    End Function

    ''' <summary>
    ''' Returns the highest index of pub_Gc, which is one less than the entry count.
    ''' </summary>
    Public Function get_gc_Ubound() As Integer
        Return UBound(pub_Gc)
    End Function

    ''' <summary>
    ''' Grids without rows are skipped, so their columns keep their current widths.
    ''' </summary>
    Public Sub resize_AllCols()
        If grdGcGrp.RowCount > 0 Then resize_cols(grdGcGrp)
        If grdGcGrpSz.RowCount > 0 Then resize_cols(grdGcGrpSz)
        If grdGcGrpPan.RowCount > 0 Then resize_cols(grdGcGrpPan)
    End Sub


    ''' <summary>
    ''' Split 0 holds description columns 2 and 3 and is sized to fit both plus 20 pixels.
    ''' </summary>
    Private Sub resize_cols(ByRef grd As C1TrueDBGrid)
        Dim X As Integer
        Dim iMaxW As Integer

        grd.Splits(0).DisplayColumns(2).AutoSize()
        grd.Splits(0).DisplayColumns(3).AutoSize()

        grd.Splits(0).SplitSize = grd.Splits(0).DisplayColumns(2).Width + grd.Splits(0).DisplayColumns(3).Width + 20

        ' Value columns 4 to the second-to-last are autosized first. They are then all set to the
        ' widest of them plus 5, so they line up at equal width.
        For X = 4 To grd.Columns.Count - 2
            grd.Splits(1).DisplayColumns(X).AutoSize()
        Next

        iMaxW = 0
        For X = 4 To grd.Columns.Count - 2
            If iMaxW < grd.Splits(1).DisplayColumns(X).Width Then iMaxW = grd.Splits(1).DisplayColumns(X).Width
        Next
        For X = 4 To grd.Columns.Count - 2
            grd.Splits(1).DisplayColumns(X).Width = iMaxW + 5
        Next

        ' The last column is kept hidden at zero width.
        grd.Splits(1).DisplayColumns(grd.Columns.Count - 1).Width = 0
    End Sub

    ''' <summary>
    ''' On the first tab, stacks the three grids top to bottom, each sized to its rows. On the
    ''' second tab, lays out the item, selection and text grids and the button panel beneath them.
    ''' </summary>
    Public Sub resize_grids()
        Dim bGrdGcGrp As Boolean
        Dim bGrdGcGrpPan As Boolean
        Dim bGrdGcGrpSz As Boolean
        Dim GAP As Integer = 5
        Dim iTmp, iTmpLast, iTotalH, iTotalTimes, iGcGrpHt, iGcGrpPanHt, iGcGrpSzHt As Integer

        If Me.Height = 0 Then Exit Sub  ' Avoids strange scroll bar removal bug

        tabPg.Width = Me.Width
        tabPg.Height = Me.Height

        If tabPg.SelectedIndex = 0 Then
            'GcDtl tabpage
            If grdGcGrp.RowCount > 0 Then
                bGrdGcGrp = True
            Else
                bGrdGcGrp = False
            End If
            If grdGcGrpPan.RowCount > 0 Then
                bGrdGcGrpPan = True
            Else
                bGrdGcGrpPan = False
            End If
            If grdGcGrpSz.RowCount > 0 Then
                bGrdGcGrpSz = True
            Else
                bGrdGcGrpSz = False
            End If

            grdGcGrp.Width = tabPg.Width - grdGcGrp.Left
            grdGcGrpPan.Width = grdGcGrp.Width
            grdGcGrpSz.Width = grdGcGrp.Width

            iTotalH = grdGcGrp.RowCount + grdGcGrpPan.RowCount + grdGcGrpSz.RowCount
            iTotalTimes = 0
            If bGrdGcGrp = True Then iTotalTimes = iTotalTimes + 1
            If bGrdGcGrpPan = True Then iTotalTimes = iTotalTimes + 1
            If bGrdGcGrpSz = True Then iTotalTimes = iTotalTimes + 1
            iTotalH = (iTotalH * grdGcGrp.RowHeight) + (iTotalH * grdGcGrp.RowDivider.Style) + (grdGcGrp.CaptionHeight * iTotalTimes) + (GAP * (iTotalTimes - 1))

            iGcGrpHt = 0
            iGcGrpPanHt = 0
            iGcGrpSzHt = 0
            ' Each height is rows times (row height plus the divider style value) plus the
            ' caption, using grdGcGrp's row metrics for all three grids. Example: 10 rows, row
            ' height 20, divider 1 and caption 20 give 230.
            If bGrdGcGrp = True Then iGcGrpHt = (grdGcGrp.RowCount * grdGcGrp.RowHeight) + (grdGcGrp.RowCount * grdGcGrp.RowDivider.Style) + grdGcGrp.CaptionHeight
            If bGrdGcGrpSz = True Then iGcGrpSzHt = (grdGcGrpSz.RowCount * grdGcGrp.RowHeight) + (grdGcGrpSz.RowCount * grdGcGrp.RowDivider.Style) + grdGcGrp.CaptionHeight
            If bGrdGcGrpPan = True Then iGcGrpPanHt = (grdGcGrpPan.RowCount * grdGcGrp.RowHeight) + (grdGcGrpPan.RowCount * grdGcGrp.RowDivider.Style) + grdGcGrp.CaptionHeight

            ' When the stack is taller than the tab page, the overflow is removed one row height
            ' at a time, taking from each grid in turn.
            If tabPgGcDtl.Height < (iGcGrpHt + iGcGrpSzHt + iGcGrpPanHt + (GAP * iTotalTimes)) Then
                iTmp = (iGcGrpHt + iGcGrpSzHt + iGcGrpPanHt + (GAP * iTotalTimes)) - tabPgGcDtl.Height
                Do
                    iTmpLast = iTmp
                    ' The plain and size grids stop at two rows plus caption. With row height 20,
                    ' divider 1 and caption 20 that floor is 62, so a 230 grid shrinks to 70 and
                    ' stops, because 50 would fall below it.
                    If bGrdGcGrp = True And grdGcGrp.RowCount > 2 And iGcGrpHt - grdGcGrp.RowHeight >= (2 * grdGcGrp.RowHeight) + (2 * grdGcGrp.RowDivider.Style) + grdGcGrp.CaptionHeight Then
                        iGcGrpHt = iGcGrpHt - grdGcGrp.RowHeight
                        iTmp = iTmp - grdGcGrp.RowHeight
                    End If
                    If iTmp <= 0 Then Exit Do
                    If bGrdGcGrpSz = True And grdGcGrpSz.RowCount > 2 And iGcGrpSzHt - grdGcGrp.RowHeight >= (2 * grdGcGrp.RowHeight) + (2 * grdGcGrp.RowDivider.Style) + grdGcGrp.CaptionHeight Then
                        iGcGrpSzHt = iGcGrpSzHt - grdGcGrp.RowHeight
                        iTmp = iTmp - grdGcGrp.RowHeight
                    End If
                    If iTmp <= 0 Then Exit Do
                    ' The panel grid uses a different rule and shrinks only while it is taller
                    ' than three row heights.
                    If bGrdGcGrpPan = True And grdGcGrpPan.RowCount > 2 And iGcGrpPanHt > (grdGcGrp.RowHeight * 3) Then
                        iGcGrpPanHt = iGcGrpPanHt - grdGcGrp.RowHeight
                        iTmp = iTmp - grdGcGrp.RowHeight
                    End If
                Loop Until iTmp <= 0 Or iTmpLast = iTmp
            End If

            ' iTmpLast is reused here as the running top position. Only grids with rows are
            ' placed, each GAP below the previous one, and the plain grid gets 2 extra pixels.
            iTmpLast = 0
            If bGrdGcGrp = True Then
                grdGcGrp.Top = iTmpLast
                grdGcGrp.Left = 0
                grdGcGrp.Width = tabPgGcDtl.Width - 5
                grdGcGrp.Height = iGcGrpHt + 2
                iTmpLast = iTmpLast + grdGcGrp.Height + GAP
            End If
            If bGrdGcGrpSz = True Then
                grdGcGrpSz.Top = iTmpLast
                grdGcGrpSz.Left = 0
                grdGcGrpSz.Width = tabPgGcDtl.Width - 5
                grdGcGrpSz.Height = iGcGrpSzHt
                iTmpLast = iTmpLast + grdGcGrpSz.Height + GAP
            End If
            If bGrdGcGrpPan = True Then
                grdGcGrpPan.Top = iTmpLast
                grdGcGrpPan.Left = 0
                grdGcGrpPan.Width = tabPgGcDtl.Width - 5
                grdGcGrpPan.Height = iGcGrpPanHt
                iTmpLast = iTmpLast + grdGcGrpPan.Height + GAP
            End If

        ElseIf tabPg.SelectedIndex = 1 Then
            'GcEdt tabpage
            grdYItem.Width = tabPg.Width - grdYItem.Left
            grdSel.Width = grdYItem.Width
            grdTxt.Width = grdYItem.Width

            ' An item grid with at most one row is hidden, and the selection and text grids move
            ' up into its place.
            If grdYItem.RowCount - 1 <= 0 Then
                grdYItem.Visible = False
                lblYItem.Visible = False
                lblSel.Top = lblYItem.Top
                grdSel.Top = grdYItem.Top

                iTotalH = (grdSel.RowCount * grdSel.RowHeight) + (grdSel.RowCount * grdSel.RowDivider.Style) + grdSel.CaptionHeight + 5
                ' The height is capped so the grid ends at least 35 pixels above the bottom of the
                ' edit tab page.
                If iTotalH > (tabPgGcEdt.Height - grdSel.Top - 35) Then
                    iTotalH = tabPgGcEdt.Height - grdSel.Top - 35
                End If
                grdSel.Height = iTotalH
                grdSel.Width = tabPgGcEdt.Width - grdSel.Left - 10

                grdTxt.Top = grdYItem.Top

                iTotalH = (grdTxt.RowCount * grdTxt.RowHeight) + (grdTxt.RowCount * grdTxt.RowDivider.Style) + grdTxt.CaptionHeight + 5
                If iTotalH > (tabPgGcEdt.Height - grdTxt.Top - 35) Then
                    iTotalH = tabPgGcEdt.Height - grdTxt.Top - 35
                End If
                grdTxt.Height = iTotalH
                grdTxt.Width = tabPgGcEdt.Width - grdTxt.Left - 10

            Else
                grdYItem.Visible = True
                lblYItem.Visible = True
                iTotalH = (grdYItem.RowCount * grdYItem.RowHeight) + (grdYItem.RowCount * grdYItem.RowDivider.Style) + grdYItem.CaptionHeight

                grdYItem.Height = iTotalH
                grdYItem.Width = tabPgGcEdt.Width - 10

                ' The selection grid sits one row height below the item grid.
                grdSel.Top = grdYItem.Top + grdYItem.Height + grdYItem.RowHeight

                iTotalH = (grdSel.RowCount * grdSel.RowHeight) + (grdSel.RowCount * grdSel.RowDivider.Style) + grdSel.CaptionHeight + 5
                If iTotalH > (tabPgGcEdt.Height - grdSel.Top - 35) Then
                    iTotalH = tabPgGcEdt.Height - grdSel.Top - 35
                End If
                grdSel.Height = iTotalH
                grdSel.Width = tabPgGcEdt.Width - grdSel.Left - 10

                lblSel.Top = grdSel.Top

                ' The text grid takes the selection grid's top, so both start at the same height.
                grdTxt.Top = grdSel.Top

                iTotalH = (grdTxt.RowCount * grdTxt.RowHeight) + (grdTxt.RowCount * grdTxt.RowDivider.Style) + grdTxt.CaptionHeight
                If iTotalH > (tabPgGcEdt.Height - grdTxt.Top - 35) Then
                    iTotalH = tabPgGcEdt.Height - grdTxt.Top - 35
                End If
                grdTxt.Height = iTotalH
                grdTxt.Width = tabPgGcEdt.Width - grdTxt.Left - 10


            End If

            ' The button panel goes 2 pixels below the selection grid, or below the text grid when
            ' the selection grid is hidden.
            If grdSel.Visible = True Then
                panButSel.Top = grdSel.Top + grdSel.Height + 2
                panButSel.Left = grdSel.Left
            Else
                panButSel.Top = grdTxt.Top + grdTxt.Height + 2
                panButSel.Left = grdTxt.Left
            End If

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the three grids from pub_Gc, giving each entry one row in the grid its flags
    ''' select. Entries whose flags match no combination get no row. Entries with both flags set go
    ''' into the size grid with their PanDescr in parentheses.
    ''' </summary>
    Private Sub load_Initial_Rows()
        Dim X As Integer

        ' Delete existing rows
        delete_AllGridRows(grdGcGrp)
        delete_AllGridRows(grdGcGrpSz)
        delete_AllGridRows(grdGcGrpPan)


        For X = 0 To UBound(pub_Gc)
            If pub_Gc(X).MultPan = "0" And pub_Gc(X).MultSz = "0" Then
                load_Initial_Row(0, X, "", grdGcGrp)
            ElseIf pub_Gc(X).MultPan = "0" And pub_Gc(X).MultSz = "1" Then
                load_Initial_Row(1, X, "", grdGcGrpSz)
            ElseIf pub_Gc(X).MultPan = "1" And pub_Gc(X).MultSz = "1" Then
                load_Initial_Row(1, X, pub_Gc(X).PanDescr, grdGcGrpSz)
            ElseIf pub_Gc(X).MultPan = "1" And pub_Gc(X).MultSz = "0" Then
                load_Initial_Row(2, X, "", grdGcGrpPan)
            End If
        Next
        ' Layout depends on the row counts, so it is redone after filling.
        resize_grids()

    End Sub

    ''' <summary>
    ''' The row text "index;0;description;" fills columns 0 to 3 and leaves column 3 empty. Example:
    ''' index 4, Descr "Widget" and extra "Left" give "4;0;Widget (Left);".
    ''' </summary>
    Private Sub load_Initial_Row(ByVal iGrdType As Integer, ByVal iGcRow As Integer, ByVal sExtraDescr As String, _
                                            ByRef grd As C1TrueDBGrid)
        Dim sS As String

        sS = iGcRow.ToString & ";0" & ";" & pub_Gc(iGcRow).Descr
        If sExtraDescr <> "" Then sS = sS & " (" & sExtraDescr & ")"
        sS = sS & ";"
        grd.AddRow(sS)

    End Sub

    ''' <summary>
    ''' Always deletes row 0. The loop bound is read once at the start, so the loop runs once per
    ''' original row.
    ''' </summary>
    Private Sub delete_AllGridRows(ByRef grd As C1TrueDBGrid)
        Dim X As Integer

        For X = 0 To grd.RowCount - 1
            grd.Delete(0)
        Next

    End Sub

#End Region


#Region "Load Col"
    ''' <summary>
    ''' Each grid is hidden when its entry count is zero.
    ''' </summary>
    Private Sub load_Col()
        Dim X As Integer

        If pub_iNumNormal = 0 Then
            grdGcGrp.Visible = False
        Else
            grdGcGrp.Visible = True
        End If
        If pub_iNum_Sz = 0 Then
            grdGcGrpSz.Visible = False
        Else
            grdGcGrpSz.Visible = True
        End If
        If pub_iNum_Pan = 0 Then
            grdGcGrpPan.Visible = False
        Else
            grdGcGrpPan.Visible = True
        End If

        ' Columns are built only when the plain grid has none. The check looks at that grid alone,
        ' so all three grids are loaded together.
        If grdGcGrp.Columns.Count - 1 < 0 Then
            For X = 0 To 2
                Select Case X
                    Case 0
                        load_grd_Col(co_GrdGcGrp, 5, "Value", grdGcGrp)
                    Case 1
                        load_grd_Col(co_GrdGcGrpSz, 25, pub_sGrdGcGrpOpt(co_GrdGcGrpSzHead), grdGcGrpSz)
                    Case 2
                        load_grd_Col(co_GrdGcGrpPan, 25, pub_sGrdGcGrpOpt(co_GrdGcGrpPanHead), grdGcGrpPan)
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rows are removed before the columns are cleared. With no columns left, the next load_Col
    ''' rebuilds them.
    ''' </summary>
    Public Sub delete_AllCloumns()
        delete_AllGridRows(grdGcGrp)
        delete_AllGridRows(grdGcGrpPan)
        delete_AllGridRows(grdGcGrpSz)

        grdGcGrp.Columns.Clear()
        grdGcGrpPan.Columns.Clear()
        grdGcGrpSz.Columns.Clear()
    End Sub


#End Region


End Class
