' Part of a user control that fills its code rows from one or more area entries and lets the user
' jump through a selection grid by typing. Load_GrdsWithInherit first gathers area data into stAcr
' and clears the rows. Then, for each of three row groups (G, S and P), it matches each row's code
' against that data, formats the values and writes them back with set_gc_Row. The three
' FetchRowStyle handlers show a row in italics whenever its column 3 holds text. The key handlers
' on grdSel and on the edit tab share one typed-prefix buffer, pub_sGrdSelKeys.
Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' sLoadFrom holds "|"-separated entries, each split on ";" with the area code first, or
    ''' "DONOTLOAD" followed by entries whose first character is both area and type and whose rest
    ''' is the code info. iNos and iNumPan give how many values each code holds in the S and P
    ''' groups.
    ''' </summary>
    Public Sub Load_GrdsWithInherit(ByVal sLoadFrom As String, ByVal iNos As Integer, _
                       ByVal iNumPan As Integer, ByVal sPanInh As String, ByVal sSzInh As String)
        Dim i As Integer, j As Integer, iItemPos As Integer
        Dim sGc As String, iStp As Integer, bLoadHit As Boolean
        Dim asGcRow() As String, asLoadEntry() As String
        Dim iItemId As Integer
        Dim asLoadFrom() As String = Split(sLoadFrom, "|")
        Dim iLastLoad As Integer
        ' stItm starts empty. It is filled only by EXT_FLOK_FUNC rows and read only by
        ' SYS_FLOW_CODE_ rows, so a flow-code lookup can succeed only when an EXT_FLOK_FUNC row
        ' was scanned before it.
        Dim stItm() As struc_GcGrpItem
        ' With DONOTLOAD the gathering loop runs once, because every entry is parsed inline on
        ' that single pass.
        If asLoadFrom(0) = "DONOTLOAD" Then iLastLoad = 0 Else iLastLoad = UBound(asLoadFrom)

        ReDim stItm(0)
        Array.Resize(stItm, 0)
        bLoadHit = True

        Dim sSel As String = ""
        ' The blank first element has an empty type, which never equals G, S or P, so it can never
        ' supply code info by itself.
        Dim stAcr(0) As struc_AreaGc

        stAcr(0).sArea = ""
        stAcr(0).sGcInfo = ""
        stAcr(0).sType = ""
        '********************************************************
        '      LOAD STAR
        '********************************************************
        For i = 0 To iLastLoad
            Dim sSzStr() As String
            sSzStr = Split(asLoadFrom(i), ";")
            If asLoadFrom(0) = "DONOTLOAD" Then
                ' Entries 1 to UBound fill elements 0 to UBound-1, so the "DONOTLOAD" marker
                ' itself gets no element.
                Array.Resize(stAcr, UBound(asLoadFrom))
                For j = 1 To UBound(asLoadFrom)
                    stAcr(j - 1).sArea = asLoadFrom(j).Substring(0, 1)
                    stAcr(j - 1).sType = asLoadFrom(j).Substring(0, 1)
                    stAcr(j - 1).sGcInfo = asLoadFrom(j).Substring(1)
                Next j
            Else
                Call struc_GcArea_Load(asLoadFrom(i) & ";", stAcr, pub_cn)
            End If
        Next
        '********************************************************
        '********************************************************
        '********************************************************
        'ALSO LOAD THE SELECTION GRID WITH CURRENT VALUES
        Dim sAcr As String = ""
        Call set_gc_ClearAll()


        ' iEd picks the row group. Group 0 (G) takes one value per code and always applies every
        ' entry. Groups 1 (S) and 2 (P) take iNos and iNumPan values, and apply every entry only
        ' when their inheritance string starts with INIT or SAME; otherwise they apply just the
        ' last entry.
        For iEd = 0 To 2
            Select Case iEd
                Case 0
                    sAcr = "G"
                    iStp = 0
                    bLoadHit = True
                Case 1
                    sAcr = "S"
                    iStp = iNos - 1

                    If sSzInh.StartsWith("INIT") Or sSzInh.StartsWith("SAME") Then
                        bLoadHit = True
                    Else
                        bLoadHit = False
                    End If
                Case 2
                    sAcr = "P"
                    iStp = iNumPan - 1
                    If sPanInh.StartsWith("INIT") Or sPanInh.StartsWith("SAME") Then
                        bLoadHit = True
                    Else
                        bLoadHit = False
                    End If
            End Select

            Dim sGcGrp As String = ""
            Dim sGcInf As String = ""


            For up = 0 To get_gc_Ubound()
                asGcRow = Split(get_gc_GetRow(up, False), ";")

                ' Only rows whose field 0 equals the group index are handled in this pass. Field 1
                ' is the code matched against the area data, and field 3 is the row type that
                ' chooses the formatting branch below.
                If asGcRow(0) = iEd.ToString Then

                    Dim iLast As Integer, iFirst As Integer
                    ' With bLoadHit, entries are applied from first to last, so the last entry is
                    ' always written after the inherited ones; without it only the last entry is
                    ' read.
                    If bLoadHit = True Then
                        iLast = UBound(asLoadFrom) : iFirst = 0
                    Else
                        iLast = UBound(asLoadFrom) : iFirst = UBound(asLoadFrom)
                    End If
                    For up2 = iFirst To iLast


                        asLoadEntry = Split(asLoadFrom(up2), ";")
                        sGc = ""

                        'IF LOAD HIT TRUE THEN 1ST TIME IS LOADED AND PREVIOUS FLAG LOADED IS TRUE

                        For up3 = 0 To UBound(stAcr)
                            ' The first stAcr element matching both group type and entry area
                            ' wins. With no match sGc stays empty and yields a single empty code
                            ' line, which can match only a row whose code is empty.
                            If stAcr(up3).sType = sAcr _
                            And stAcr(up3).sArea = asLoadEntry(0) Then
                                sGc = stAcr(up3).sGcInfo : Exit For
                            End If
                        Next up3
                        Dim sCodeLine() As String
                        sCodeLine = Split(sGc, "#")

                        'EXTRACT INHERITANCE CODES
                        Dim bCodeLoad As Boolean = False
                        For up1 = 0 To UBound(sCodeLine)
                            Dim sGcItemLine() As String
                            ' Each "#"-separated line loses its first character. Field 0 is then
                            ' the code, and values sit at the odd indices 1, 3, 5 and so on, each
                            ' followed by a field this method does not read.
                            sGcItemLine = Split(Mid(sCodeLine(up1), 2), ";")
                            '***************************************************************
                            If sGcItemLine(0) = asGcRow(1) Then

                                ' An EXT_FLOK_FUNC row with a positive value loads items into
                                ' stItm. Its type is not empty, so it also goes through the typed
                                ' branch below.
                                If asGcRow(3) = "EXT_FLOK_FUNC" _
                                AndAlso CDbl(sGcItemLine(1)) > 0 Then
                                    Call struc_GcGrpItem_Load("FK;" & sGcItemLine(1), 0, 0, stItm, pub_cn)
                                End If

                                If asGcRow(3) = "" Then
                                    ' Each pass of i builds one block of iStp+1 values, stepping
                                    ' two fields per value. For example, with iStp = 1 the pass at
                                    ' i = 0 reads indices 1 and 3, and the next pass starts at i =
                                    ' 4 and reads 5 and 7.
                                    For i = 0 To UBound(sGcItemLine) Step (iStp + 1) * 2
                                        For j = 0 To iStp

                                            If sGcGrp <> "" Or sGcInf <> "" Then
                                                sGcGrp = sGcGrp & ";"
                                                sGcInf = sGcInf & ";"
                                            End If
                                            ' An untyped row gets empty info fields in the same
                                            ' shape as a typed row's id;ref pairs, so two values A
                                            ' and B give sGcGrp "A;B" and sGcInf ";;;".
                                            sGcInf = sGcInf & ";"
                                            sGcGrp = sGcGrp & sGcItemLine(i + 1 + (j * 2))
                                        Next j
                                        ' The area code is passed only for entries before the
                                        ' last, which are the inherited ones; the last entry
                                        ' passes "". When bLoadHit is False, iFirst equals iLast, so
                                        ' no row from this grid is marked.
                                        If bLoadHit = True And up2 < iLast Then
                                            set_gc_Row(up, asLoadEntry(0), sGcGrp, sGcInf)
                                        Else
                                            set_gc_Row(up, "", sGcGrp, sGcInf)
                                        End If


                                        ' Clearing the buffers makes each block's set_gc_Row call
                                        ' carry only that block's values.
                                        sGcGrp = "" : sGcInf = ""
                                        ' The outer i loop always runs at least once, so after the
                                        ' first code line matching this row the scan of code lines
                                        ' stops and later lines with the same code are ignored.
                                        bCodeLoad = True
                                    Next
                                Else

                                    For i = 0 To UBound(sGcItemLine) Step (iStp + 1) * 2
                                        For j = 0 To iStp

                                            Dim sGcRef1 As String = "", sGcItemRef1 As String = ""

                                            'If FLOK, i.e. asGcRow(3)="SYS_FLOW_CODE_* FOR SYS_FLOK, MUST READ PAR ITEM REF ITEM ALSO
                                            If asGcRow(3) = "SYS_GEN_YES_NO" Then
                                                ' Yes/no values are stored as text, so the item id
                                                ' is looked up from that text. Descriptions are
                                                ' fetched only for a positive id; otherwise both
                                                ' references stay empty.
                                                iItemId = iGcItemID("SYS_GEN_YES_NO", 0, sGcItemLine(i + 1 + (j * 2)), pub_cn)
                                                If iItemId > 0 Then
                                                    GcItemRefDescr(iItemId, sGcRef1, sGcItemRef1, pub_cn)
                                                End If
                                            Else
                                                Try
                                                    ' Other types store a numeric item id. Text that
                                                    ' does not convert gives -1, and that value is left
                                                    ' out of both strings.
                                                    iItemId = CInt(sGcItemLine(i + 1 + (j * 2)))
                                                Catch ex As Exception
                                                    iItemId = -1
                                                End Try
                                                If iItemId <> -1 Then
                                                    If asGcRow(3) = "SYS_FLOW_CODE_" Then
                                                        ' Flow codes take their references from items loaded
                                                        ' earlier into stItm instead of calling
                                                        ' GcItemRefDescr. If the id is not found, the
                                                        ' references stay empty but the id is still written.
                                                        iItemPos = struc_GcGrpItem_iItemPos("sGcId;" & iItemId.ToString, stItm)
                                                        If iItemPos <> -1 Then
                                                            sGcRef1 = stItm(iItemPos).sGcRef _
                                                    : sGcItemRef1 = stItm(iItemPos).sGcItemRef
                                                        End If
                                                    Else
                                                        GcItemRefDescr(iItemId, sGcRef1, sGcItemRef1, pub_cn)
                                                    End If
                                                End If
                                            End If


                                            If iItemId <> -1 Then
                                                If Not sGcGrp = "" Or Not sGcInf = "" Then
                                                    sGcGrp = sGcGrp & ";" : sGcInf = sGcInf & ";"
                                                End If
                                                ' sGcInf keeps id;ref pairs, while sGcGrp shows the
                                                ' item reference, or the code reference when the
                                                ' item reference is empty.
                                                sGcInf = sGcInf & iItemId.ToString _
                                                    & ";" & sGcRef1
                                                sGcGrp = sGcGrp + _
                                                    IIf(Not sGcItemRef1 = "", sGcItemRef1, sGcRef1)
                                            End If
                                        Next j
                                        If bLoadHit = True And up2 < iLast Then
                                            set_gc_Row(up, asLoadEntry(0), sGcGrp, sGcInf)
                                        Else
                                            set_gc_Row(up, "", sGcGrp, sGcInf)
                                        End If

                                        sGcGrp = "" : sGcInf = ""
                                        bCodeLoad = True
                                    Next
                                End If

                                '********************************************************
                                '********************************************************
                            End If

                            '***************************************************************
                            If bCodeLoad = True Then
                                Exit For
                            End If
                        Next up1

                    Next up2
                End If
            Next

        Next iEd
        ' Columns are resized once, after all three groups have been written.
        Call resize_AllCols()

    End Sub

    ''' <summary>
    ''' Handler signatures for open, close and tab-change notifications; the tab change passes only
    ''' the new index.
    ''' </summary>
    Public Delegate Sub ucGcGrp_OpenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ucGcGrp_CloseEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ucGcGrpTabChangeEventHandler(ByVal iIndex As Integer)
    Private Sub grdGcGrp_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles grdGcGrp.FetchRowStyle
        ' The Static fonts are built on the first call and reused on later calls. All three grids
        ' take the name and size from grdGcGrp's font.
        Static fntItalic As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size, FontStyle.Italic)
        Static fntNormal As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size)
        ' A row with any text in column 3 is drawn in italics, and an empty column 3 gives the
        ' normal font.
        If Me.grdGcGrp.Item(e.Row, 3) = "" Then
            e.CellStyle.Font = fntNormal
        Else
            e.CellStyle.Font = fntItalic
        End If
    End Sub
    Private Sub grdGcGrpPan_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles grdGcGrpPan.FetchRowStyle
        Static fntItalic As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size, FontStyle.Italic)
        Static fntNormal As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size)
        If Me.grdGcGrpPan.Item(e.Row, 3) = "" Then
            e.CellStyle.Font = fntNormal
        Else
            e.CellStyle.Font = fntItalic
        End If
    End Sub
    Private Sub grdGcGrpSz_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles grdGcGrpSz.FetchRowStyle
        Static fntItalic As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size, FontStyle.Italic)
        Static fntNormal As New Font(Me.grdGcGrp.Font.Name, Me.grdGcGrp.Font.Size)
        If Me.grdGcGrpSz.Item(e.Row, 3) = "" Then
            e.CellStyle.Font = fntNormal
        Else
            e.CellStyle.Font = fntItalic
        End If
    End Sub

    ''' <summary>
    ''' Releasing the mouse in grdSel moves grdYItem one row down and stops at its last row.
    ''' </summary>
    Private Sub grdSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSel.MouseUp

        If Me.grdYItem.Row < Me.grdYItem.RowCount - 1 Then
            Me.grdYItem.Row = Me.grdYItem.Row + 1
        End If

    End Sub

    Private Sub grdSel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdSel.KeyDown
        ' Backspace drops the last typed character. The KeyPress that follows carries a backspace
        ' character that is not appended, so it searches again with the shorter prefix and goes to
        ' row 0 once the buffer is empty.
        If e.KeyData = Keys.Back Then
            If Not pub_sGrdSelKeys = "" Then
                If Me.pub_sGrdSelKeys.Length = 1 Then
                    Me.pub_sGrdSelKeys = ""
                Else
                    Me.pub_sGrdSelKeys = _
                         pub_sGrdSelKeys.Substring(0, pub_sGrdSelKeys.Length - 1)
                End If
            End If
        End If

    End Sub


    Private Sub grdSel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdSel.KeyPress
        ' Only letters and digits extend the buffer, uppercased, and the cells are uppercased too,
        ' so the match ignores case. Typing b then l searches for "BL".
        Dim sKeys As String = "1234567890QWERTYUIOPASDFGHJKLZXCVBNM"
        If sKeys.Contains(e.KeyChar.ToString.ToUpper) Then
            Me.pub_sGrdSelKeys = Me.pub_sGrdSelKeys & e.KeyChar.ToString.ToUpper
        End If
        If Me.pub_sGrdSelKeys = "" Then
            Me.grdSel.Row = 0 : Exit Sub
        End If

        ' Selects the first row whose column 1 text starts with the buffer. If no row matches, the
        ' current row stays selected.
        For up = 0 To (grdSel.RowCount - 1)
            If Me.grdSel.Item(up, 1).ToString.ToUpper.StartsWith(Me.pub_sGrdSelKeys) Then
                Me.grdSel.Row = up : Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same handling as on grdSel, sharing pub_sGrdSelKeys, so keys typed on the tab page also move
    ''' the selection in grdSel.
    ''' </summary>
    Private Sub tabPgGcEdt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tabPgGcEdt.KeyDown
        If e.KeyData = Keys.Back Then
            If Not pub_sGrdSelKeys = "" Then
                If Me.pub_sGrdSelKeys.Length = 1 Then
                    Me.pub_sGrdSelKeys = ""
                Else
                    Me.pub_sGrdSelKeys = _
                         pub_sGrdSelKeys.Substring(0, pub_sGrdSelKeys.Length - 1)
                End If
            End If
        End If
    End Sub
    Private Sub tabPgGcEdt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tabPgGcEdt.KeyPress
        Dim sKeys As String = "1234567890QWERTYUIOPASDFGHJKLZXCVBNM"
        If sKeys.Contains(e.KeyChar.ToString.ToUpper) Then
            Me.pub_sGrdSelKeys = Me.pub_sGrdSelKeys & e.KeyChar.ToString.ToUpper
        End If
        If Me.pub_sGrdSelKeys = "" Then
            Me.grdSel.Row = 0 : Exit Sub
        End If

        For up = 0 To (grdSel.RowCount - 1)
            If Me.grdSel.Item(up, 1).ToString.ToUpper.StartsWith(Me.pub_sGrdSelKeys) Then
                Me.grdSel.Row = up : Exit For
            End If
        Next
    End Sub

End Class
