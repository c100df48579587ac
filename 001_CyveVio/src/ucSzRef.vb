Imports System.Data.OleDb

Public Class ucSzRef

    'Along with declaring these variables the programmer also needs to add the 
    'following mesage to the Language Tables:
    '  If you make any changes to this usercontrol update it!
    '        Messages that need to be added to the Language Tables:
    '           90      Cut
    '           91      Paste
    '          100      Insert above
    '          103      Insert below
    '          216      Size
    '          257      Already exists! Duplicate Reference cannot be used.
    '          548      Memo
    '          552      Reference cannot be empty!

    'Language tiered Text
    Private pub_sTxt552_ReferenceCanNotbeEmpty As String
    Private pub_sTxt257_ReferenceAlreadyExists As String
    Private pub_sTxt8_Error As String

    ''' <summary>
    ''' This holds one row of ten cells between a cut and a later paste. It is a field so that the
    ''' paste click sees what the cut click stored.
    ''' </summary>
    Public pub_sCutArray(0, 9) As String                                    'To store selected row array only
    '********************************************************************************************* 
    'NAME:          ucSzRef_Configure
    'DESCRIPTION:   Populate the Sizes grid
    '               iFunc
    '               0   Ref only
    '               1   Ref with memo 
    '********************************************************************************************* 
    Public Sub ucSzRef_Configure(ByVal iFunc As Integer, _
                                 ByVal sLbl As String, _
                                 ByVal sSizeRef As String, _
                                 ByRef cn As OleDbConnection, _
                                 Optional ByVal sLng As String = "GBR")
        Dim sArr() As String
        Dim i As Integer

        ' Passing the default "GBR" keeps a language that is already set and only fills an empty
        ' setting. Any other code always replaces it.
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If

        lblSz.Text = sLbl
        ' Clearing the binding and deleting every row lets Configure be called again without
        ' keeping earlier rows.
        grdSz.SetDataBinding()                                              ' Need to Reinitialise the grid before loading data into it
        While grdSz.RowCount > 0                                            ' Need to Reinitialise the grid before loading data into it
            grdSz.Delete(0)
        End While

        'Set original column width
        grdSz.Splits(0).DisplayColumns(2).Width = 0

        'Assign the language text that is displayed on this usercontrol
        pub_sTxt552_ReferenceCanNotbeEmpty = lngReturnTxt(My.Settings.Lng, 552, cn)
        pub_sTxt257_ReferenceAlreadyExists = lngReturnTxt(My.Settings.Lng, 257, cn)
        pub_sTxt8_Error = lngReturnTxt(My.Settings.Lng, 8, cn)

        C1SuperTooltip.SetToolTip(cmdCut, lngReturnTxt(My.Settings.Lng, 90, cn))
        C1SuperTooltip.SetToolTip(cmdPaste, lngReturnTxt(My.Settings.Lng, 91, cn))
        C1SuperTooltip.SetToolTip(cmdInsAbove, lngReturnTxt(My.Settings.Lng, 100, cn))
        C1SuperTooltip.SetToolTip(cmdInsBelow, lngReturnTxt(My.Settings.Lng, 103, cn))

        If iFunc = 0 Then
            grdSz.ColumnHeaders = False
            ' This leaves room for the record selector plus a 5 pixel margin.
            grdSz.Splits(0).DisplayColumns(0).Width = (grdSz.Width - grdSz.RecordSelectorWidth - 5)
            grdSz.Splits(0).DisplayColumns(1).Width = 0
            grdSz.Splits(0).DisplayColumns(1).Visible = False
            grdSz.Splits(0).DisplayColumns(1).Locked = True
        ElseIf iFunc = 1 Then
            grdSz.Columns(0).ValueItems.Values.Clear()
            ' Integer division splits the space evenly. For example, 401 pixels left gives each
            ' column 200.
            grdSz.Splits(0).DisplayColumns(0).Width = (grdSz.Width - grdSz.RecordSelectorWidth - 5) \ 2
            grdSz.Splits(0).DisplayColumns(1).Width = grdSz.Splits(0).DisplayColumns(0).Width
            grdSz.Columns(0).Caption = lngReturnTxt(My.Settings.Lng, 216, cn)
            grdSz.Columns(1).Caption = lngReturnTxt(My.Settings.Lng, 548, cn)
            grdSz.Splits(0).DisplayColumns(1).Locked = True
            grdSz.Splits(0).DisplayColumns(1).Visible = True
            grdSz.ColumnHeaders = True
        End If
        grdSz.AddRows(20)

        ' Every reference cell is seeded with an empty string, because the checks below compare
        ' cell text with "".
        For i = 0 To grdSz.RowCount - 1
            grdSz(i, 0) = ""
        Next

        If sSizeRef <> "" Then
            sArr = Split(sSizeRef, ";")
            For i = 0 To UBound(sArr)
                grdSz(i, 0) = Split(sArr(i), "#")(0)
                If iFunc = 1 Then
                    grdSz(i, 1) = Mid(sArr(i), InStr(sArr(i) & "#", "#") + 1)
                End If
            Next
        End If

    End Sub
    '********************************************************************************************* 
    'NAME:          ucSzRef_SetSizeValues
    'DESCRIPTION:   Load ValueItems into grdSz column(0) ONLY
    '********************************************************************************************* 
    Public Sub ucSzRef_SetSizeValues(ByVal sSizeRef As String)
        Dim i As Integer
        Dim sValues() As String

        ' Validation is off, so a cell may still hold a value that is not in the dropdown.
        grdSz.Columns(0).ValueItems.Validate = False
        grdSz.Columns(0).ValueItems.Values.Clear()
        grdSz.Columns(0).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
        ' Splitting an empty string yields one empty element, so an empty list adds a single blank
        ' item.
        sValues = Split(sSizeRef, ";")
        For i = 0 To UBound(sValues)
            grdSz.Columns(0).ValueItems.Values.Add(New C1.Win.C1TrueDBGrid.ValueItem(sValues(i), sValues(i)))
        Next
    End Sub
    '********************************************************************************************* 
    'NAME:          ucSzRef_sGetSizeRefs
    'DESCRIPTION:   Function to semicolon delimit grdSz column(0) into a single string
    '********************************************************************************************* 
    Public Function ucSzRef_sGetSizeRefs() As String
        Dim i As Integer
        Dim sSz As String

        sSz = ""
        ' This commits the cell still being edited; otherwise its latest text would be missed.
        grdSz.UpdateData()
        For i = 0 To grdSz.RowCount - 1
            ' Blank rows are skipped, so gaps never produce empty entries between the semicolons.
            If grdSz(i, 0).ToString.Trim <> "" Then
                If sSz <> "" Then sSz = sSz & ";"
                sSz = sSz & grdSz(i, 0).ToString.Trim
                ' Memos are joined with "#" only in mode 1, where column 1 is visible. Rows "s1"
                ' with memo "a" and "m2" with memo "b" give "S1#A;M2#B". In mode 0 they give
                ' "S1;M2".
                If grdSz.Splits(0).DisplayColumns(1).Visible Then
                    sSz = sSz & "#" & grdSz(i, 1).ToString.Trim
                End If
            End If
        Next
        sSz = sSz.ToUpper
        Return sSz
    End Function
    '********************************************************************************************* 
    'NAME:          ucSzRef_iGetNos
    'DESCRIPTION:   Function to count the number of filled rows in grdSz
    '********************************************************************************************* 
    Public Function ucSzRef_iGetNos() As Integer
        Dim i, j As Integer

        j = 0
        grdSz.UpdateData()
        For i = 0 To grdSz.RowCount - 1
            If grdSz(i, 0).ToString.Trim <> "" Then j = j + 1
        Next
        Return j
    End Function
    '********************************************************************************************* 
    'NAME:          grdSz_BeforeColEdit
    'DESCRIPTION:   Only allow user to edit current row if all prior rows have been populated
    '********************************************************************************************* 
    Private Sub grdSz_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdSz.BeforeColEdit
        ' Row 0 is always editable. Any later row is editable only once the row above has a
        ' reference; otherwise the cursor goes back to that row. Spaces count as a reference here
        ' because nothing is trimmed.
        If grdSz.Row <> 0 Then
            If grdSz(grdSz.Row - 1, 0).ToString = "" Then
                grdSz.Row = grdSz.Row - 1
                e.Cancel = True
            End If
        End If
    End Sub
    '********************************************************************************************* 
    'NAME:          grdSz_BeforeRowColChange
    'DESCRIPTION:   Perform validation: check for null entries and check for duplicated
    '               references
    '********************************************************************************************* 
    Private Sub grdSz_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles grdSz.BeforeRowColChange
        Dim i, iCol As Integer
        iCol = grdSz.Col
        ' Only the reference column is checked. Leaving the memo column is never validated.
        If iCol <> 0 Then Exit Sub

        ' The value is uppercased before the duplicate check, so case does not matter when
        ' compared with references entered through this grid.
        grdSz.Columns(0).Value = UCase(grdSz.Columns(0).Value.ToString)
        If grdSz.Columns(0).Value = "" Then
            ' An empty reference is refused only when it would leave a gap between two filled
            ' rows. The first row, the last two rows and a row beside another blank may still be
            ' cleared.
            If grdSz.Row > 0 And grdSz.Row < grdSz.RowCount - 2 Then
                If (grdSz(grdSz.Row - 1, 0).ToString <> "" And grdSz(grdSz.Row + 1, 0).ToString <> "") = True Then
                    MsgBox(pub_sTxt552_ReferenceCanNotbeEmpty, MsgBoxStyle.Critical, pub_sTxt8_Error)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        ElseIf grdSz.Columns(0).Value <> "" Then
            For i = 0 To grdSz.RowCount - 1
                If i <> grdSz.Row Then
                    If grdSz.Columns(0).Value = grdSz(i, 0) Then
                        MsgBox(pub_sTxt257_ReferenceAlreadyExists, MsgBoxStyle.Critical, pub_sTxt8_Error)
                        e.Cancel = True
                    End If
                End If
            Next
        End If
    End Sub
    '********************************************************************************************* 
    'NAME:          grdSz_RowColChange
    'DESCRIPTION:   If we are in the last UCSz column, go to first Col of next row
    '********************************************************************************************* 
    Private Sub grdSz_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdSz.RowColChange
        Dim ok As Boolean = True

        If grdSz.RowCount > 0 Then
            ' A blank row cannot take a memo, so the cursor is kept in the reference column.
            If grdSz(grdSz.Row, 0).ToString = "" Then
                ok = False
                grdSz.Col = 0
            End If

            If ok = True Then
                ' The memo column is locked in both modes, so landing on it moves on to the
                ' reference cell of the next row.
                If grdSz.Col > 0 Then
                    grdSz.Col = 0
                    grdSz.Row = grdSz.Row + 1
                End If
            End If
        End If
    End Sub
    '********************************************************************************************* 
    'NAME:          cmdCut_Click
    'DESCRIPTION:   Cut data
    '********************************************************************************************* 
    Private Sub cmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCut.Click
        Dim bRtn As Boolean
        basGrd.grd_Cut_Special(1, 0, grdSz, pub_sCutArray)
    End Sub
    '********************************************************************************************* 
    'NAME:          cmdPaste_Click
    'DESCRIPTION:   Paste data
    '********************************************************************************************* 
    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        basGrd.grd_Paste(grdSz, pub_sCutArray)
    End Sub
    '********************************************************************************************* 
    'NAME:          cmdInsAbove_Click
    'DESCRIPTION:   Insert a new Row above current cell to replicate Excel behaviour.
    '********************************************************************************************* 
    Private Sub cmdInsAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsAbove.Click
        Dim i, k As Integer

        ' Nothing is inserted while the current reference is blank.
        If grdSz.Columns(0).Value.ToString <> "" Then
            ' Rows are copied from the bottom up so that none is overwritten before it has moved.
            ' The row count is fixed, so the last row's content is dropped. With 20 rows and the
            ' cursor on row 5, rows 5 to 18 move to rows 6 to 19.
            For i = grdSz.RowCount - 1 To grdSz.Row + 1 Step -1
                For k = 0 To grdSz.Columns.Count - 1
                    grdSz(i, k) = grdSz(i - 1, k)
                Next
            Next
            For k = 0 To grdSz.Columns.Count - 1
                grdSz(grdSz.Row, k) = ""
            Next
            grdSz.Col = 0
            grdSz.Focus()
        End If
    End Sub
    '********************************************************************************************* 
    'NAME:          cmdInsBelow_Click
    'DESCRIPTION:   Insert a new Row below current cell to replicate Excel behaviour.
    '********************************************************************************************* 
    Private Sub cmdInsBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsBelow.Click
        Dim i, k As Integer

        ' The last of the fixed rows has no row below it, so nothing is inserted there.
        If grdSz.Columns(0).Value.ToString <> "" And grdSz.Row < grdSz.RowCount - 1 Then
            ' This is the same bottom-up shift as inserting above, and it includes the current
            ' row. Clearing the row below afterwards leaves the current row in place with a blank
            ' row under it.
            For i = grdSz.RowCount - 1 To grdSz.Row + 1 Step -1
                For k = 0 To grdSz.Columns.Count - 1
                    grdSz(i, k) = grdSz(i - 1, k)
                Next
            Next
            For k = 0 To grdSz.Columns.Count - 1
                grdSz(grdSz.Row + 1, k) = ""
            Next
            grdSz.Col = 0
            ' The cursor moves onto the new blank row.
            grdSz.Row = grdSz.Row + 1
            grdSz.Focus()
        End If
    End Sub

End Class
