Option Explicit On
Imports C1.Win.C1TrueDBGrid
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports C1.Win.C1Command
Imports C1.Win.C1Input

Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

#Region " DECLARATIONS "

#End Region

#Region " GROUP PATTERN "

    Public Sub grdGcGrp_ResetCN(ByRef pcn As OleDb.OleDbConnection)
        pub_cn = pcn
    End Sub
    Public Sub grdGcGrp_Config(ByVal sParam As String, ByRef pcn As OleDb.OleDbConnection, Optional ByVal sLng As String = "GBR")
        Dim lLopGc As Integer
        Dim iPos As Integer

        ' An existing language setting is only replaced when it is empty or when a language other
        ' than the default GBR is passed.
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If

        pub_cn = pcn

        'load grid here so that the tabs are set and the focus enter events are fired, and then grdYItem_RowColChange 
        tabPg.SelectedIndex = 0
        'get variables and arrays
        load_pub_sGrdGcGrpOpt(sParam) 'deal with large/equipment stream-GcGrp option, e.g. read/add only or read/edit all
        load_pub_Gc() 'load year items
        'resize pub_Gc if multiPan and needs splitting
        Dim sCopyPan() As String = Split(pub_sGrdGcGrpOpt(co_GrdGcGrpPanHead), "#")
        lLopGc = 0
        Do While lLopGc <= UBound(pub_Gc)
            ' The entry is split into one entry per "#" part of option 2. Parts are placed from
            ' the last one down, each at lLopGc + 1, so they keep their order. For example,
            ' "A#B#C" gives A, B, C.
            If pub_Gc(lLopGc).MultPan = "1" And pub_Gc(lLopGc).MultSz = "1" And pub_Gc(lLopGc).PanDescr = "" Then
                For iPos = UBound(sCopyPan) To 0 Step -1
                    If iPos = 0 Then
                        pub_Gc(lLopGc).PanDescr = sCopyPan(iPos)
                    Else
                        ReDim Preserve pub_Gc(UBound(pub_Gc) + 1)
                        For i As Integer = UBound(pub_Gc) To lLopGc + 1 Step -1
                            pub_Gc(i) = pub_Gc(i - 1)
                        Next
                        pub_Gc(lLopGc + 1).PanDescr = sCopyPan(iPos)
                    End If
                Next
                lLopGc += UBound(sCopyPan)
            End If
            lLopGc += 1
        Loop
        load_Col() 'load col name and fill width
        load_Initial_Rows() 'load the 4 columns and the appropriate number of rows
        pub_bReadOnlyFull = False
        config_grdYItem() 'if a pattern has not been picked then the application will be in read only mode. 
        'read/edit If the option (for either equipment or large) is to allow for edit, the app by default will be in edit mode.
        'read/add - if the option (for either equipment or large) is to allow for addition but not editing, then the app will by default be in 'read/add' mode.
        'If the user right clicks after having loaded the application, then read/add or read/edit can be enabled or disabled as permission allows. 
        config_grdSel()
        config_grdTxt()
        tabPgGcDtl.Text = ""
        tabPgGcEdt.Text = ""
        tabPgGcEdt.Enabled = False

        'label texts
        C1SuperTooltip.SetToolTip(cmdClearSel, lngReturnTxt(My.Settings.Lng, 556, pub_cn))
        C1SuperTooltip.SetToolTip(cmdAuto, lngReturnTxt(My.Settings.Lng, 557, pub_cn))
        C1SuperTooltip.SetToolTip(cmdSave, lngReturnTxt(My.Settings.Lng, 558, pub_cn))
        C1SuperTooltip.SetToolTip(cmdCancel, lngReturnTxt(My.Settings.Lng, 559, pub_cn))

        resize_grids()
        resize_AllCols()
    End Sub

#End Region

#Region " INSERT REMOVE UPDATE GRID ROW "

    Public Sub set_gc_ClearAll()
        Call set_gc_Clear(-1, grdGcGrp)
        Call set_gc_Clear(-1, grdGcGrpSz)
        Call set_gc_Clear(-1, grdGcGrpPan)
    End Sub
    Private Sub set_gc_Clear(ByVal iRow As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Dim bFound As Boolean
        Dim iLopRow As Integer
        Dim iLopCol As Integer

        Do
            bFound = False 'this is nec as the grid can be modified every recursive loop through the while loop. 
            ' Deleting a row shifts the ones below it, so the scan restarts from the top after
            ' each delete and ends only when a full pass deletes nothing.
            For iLopRow = 0 To grd.RowCount - 1
                If iRow = -1 Then
                    ' Rows whose column 1 is 0 are kept with columns 4 onward blanked. Every other
                    ' matching row is a follow-on row and is deleted. An iRow of -1 applies this
                    ' to every row.
                    If grd.Item(iLopRow, 1) = 0 Then
                        For iLopCol = 4 To grd.Columns.Count - 1
                            grd.Item(iLopRow, iLopCol) = ""
                        Next
                    Else
                        grd.Delete(iLopRow)
                        bFound = True
                        Exit For
                    End If
                Else
                    If grd.Item(iLopRow, 0) = iRow And grd.Item(iLopRow, 1) = 0 Then
                        For iLopCol = 4 To grd.Columns.Count - 1
                            grd.Item(iLopRow, iLopCol) = ""
                        Next
                    ElseIf grd.Item(iLopRow, 0) = iRow Then
                        grd.Delete(iLopRow)
                        bFound = True
                        Exit For
                    End If
                End If
            Next
        Loop While bFound = True
    End Sub
    Public Sub set_gc_Row(ByVal iRow As Integer, ByVal sInherit As String, ByVal sDisplay As String, ByVal sFullData As String)
        ' An entry with both MultPan and MultSz set to "1" matches none of these cases, so no grid
        ' is written.
        If pub_Gc(iRow).MultPan = "0" And pub_Gc(iRow).MultSz = "0" Then
            Call set_gc_SingleRow(iRow, co_GrdGcGrp, sInherit, sDisplay, sFullData, grdGcGrp)
        ElseIf pub_Gc(iRow).MultPan = "0" And pub_Gc(iRow).MultSz = "1" Then
            Call set_gc_SingleRow(iRow, co_GrdGcGrpSz, sInherit, sDisplay, sFullData, grdGcGrpSz)
        ElseIf pub_Gc(iRow).MultPan = "1" And pub_Gc(iRow).MultSz = "0" Then
            Call set_gc_SingleRow(iRow, co_GrdGcGrpPan, sInherit, sDisplay, sFullData, grdGcGrpPan)
        End If
    End Sub
    Private Sub set_gc_SingleRow(ByVal iRow As Integer, ByVal iGrd As Integer, ByVal sInherit As String, ByVal sDisplay As String, ByVal sFullData As String, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Dim lLopGrid As Integer
        Dim lLopCol As Integer
        Dim sGcText() As String
        Dim iRow2 As Integer

        sGcText = Split(sDisplay, ";")
        For lLopGrid = 0 To grd.RowCount - 1
            If grd.Item(lLopGrid, 0) = iRow Then
                If get_gc_RowUsed(lLopGrid, grd) = True Then
                    ' The row is cleared and reused when a different inherit value arrives, or
                    ' when IGNORE is passed. The same inherit value, or NOUPDATE, adds a follow-on
                    ' row and leaves the existing text alone.
                    If (sInherit <> "NOUPDATE" And grd.Item(lLopGrid, 3) <> sInherit) Or sInherit = "IGNORE" Then
                        'a new iRefDescr line has been passed
                        'clear as much of the existing line, except keep the values unchanged in the existing line
                        Select Case iGrd
                            Case co_GrdGcGrp
                                ' The clear keeps the group's first row (column 1 = 0) and deletes
                                ' its follow-on rows. Inserts place those below the first row, so
                                ' lLopGrid still points at the kept row afterwards.
                                Call set_gc_Clear(iRow, grdGcGrp)
                            Case co_GrdGcGrpSz
                                Call set_gc_Clear(iRow, grdGcGrpSz)
                            Case co_GrdGcGrpPan
                                Call set_gc_Clear(iRow, grdGcGrpPan)
                        End Select
                        iRow2 = lLopGrid
                    Else
                        iRow2 = set_gc_Insert(iRow, grd)
                    End If
                Else
                    ' An empty row is filled in place, whatever sInherit is.
                    iRow2 = lLopGrid
                End If
                Exit For
            End If
        Next lLopGrid

        If sInherit <> "NOUPDATE" And sInherit <> "IGNORE" Then
            grd.Item(iRow2, 3) = sInherit
        End If
        ' Each ";" part of sDisplay fills one column, starting at column 4. Columns 0-3 hold the
        ' group index, follow-on number, a copied value and the inherit value.
        For lLopCol = 4 To UBound(sGcText) + 4
            grd.Item(iRow2, lLopCol) = sGcText(lLopCol - 4)
        Next lLopCol
        'store the Gc column reference and other necessary details in the row 
        grd.Item(iRow2, grd.Columns.Count - 1) = sFullData
    End Sub
    Private Function set_gc_Insert(ByVal iRow As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As Integer
        Dim lLopRow As Integer
        Dim lLopRow2 As Integer
        Dim lLopCol As Integer
        Dim iRow2 As Integer = -1
        ' The new row goes on at the end. The loop below then moves it into place by shifting the
        ' rows under the group down one.
        grd.AddRow(";") 'adds a new line directly underneath the highlighted row
        ' The scan runs backwards, so the new row lands after the last existing row of group iRow.
        ' If no row has iRow in column 0, -1 is returned.
        For lLopRow = grd.RowCount - 2 To 0 Step -1
            If grd.Item(lLopRow, 0) = iRow Then
                'add a row underneath
                For lLopRow2 = grd.RowCount - 1 To lLopRow + 1 Step -1
                    For lLopCol = 0 To grd.Columns.Count - 1
                        grd.Item(lLopRow2, lLopCol) = grd.Item(lLopRow2 - 1, lLopCol)
                    Next lLopCol
                Next lLopRow2
                'set the values for the new row
                For lLopCol = 0 To grd.Columns.Count - 1
                    Select Case lLopCol
                        Case 0, 2 : grd.Item(lLopRow + 1, lLopCol) = grd.Item(lLopRow, lLopCol)
                        ' A follow-on row numbers one above the row it follows. For example, after
                        ' a row holding "2" in column 1, the new row holds "3".
                        Case 1 : grd.Item(lLopRow + 1, lLopCol) = (CInt(grd.Item(lLopRow, lLopCol)) + 1).ToString.Trim
                        Case Else : grd.Item(lLopRow + 1, lLopCol) = ""
                    End Select
                Next lLopCol
                iRow2 = lLopRow + 1
                Exit For
            End If
        Next lLopRow
        Return iRow2
    End Function
    Private Function get_gc_RowUsed(ByVal iLopRow As Integer, ByRef grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid) As Boolean
        Dim bUsed As Boolean = False
        Dim iLopCol As Integer
        For iLopCol = 4 To grd.Columns.Count - 1
            ' Only columns 4 onward count. Columns 0-3 always hold keys, even on an empty row.
            If grd.Item(iLopRow, iLopCol).ToString.Trim <> "" Then
                bUsed = True
                Exit For
            End If
        Next
        Return bUsed
    End Function

    Public Sub get_pub_Gc_Row(ByVal sParam As String, ByRef sValues As String)
        Dim sArr() As String = Split(sParam, ";")
        Dim i As Integer
        sValues = ""
        ' sParam needs at least three ";" parts: two that form the lookup key, then the field
        ' name. sValues stays empty if the item is not found or the field name is unknown.
        i = struc_Gc_iItemPos(sArr(0) & ";" & sArr(1) & ";-1", pub_Gc)
        If i >= 0 Then
            Select Case sArr(2)
                Case "Ref" : sValues &= pub_Gc(i).Ref
                Case "Descr" : sValues &= pub_Gc(i).Descr
                ' MultSz comes first. For example, "10" means MultSz "1" and MultPan "0".
                Case "MultSzMultPan" : sValues &= pub_Gc(i).MultSz & pub_Gc(i).MultPan
            End Select
        End If
    End Sub

#End Region

End Class
