''' <summary>
''' A user control that edits a list of entries from pub_struc_Scl in the grid grdScl, with extra
''' numeric columns whose layout and checks depend on the mode passed to ucScl_Configure.
''' ucScl_Configure must run first: it loads the translated texts, fills pub_struc_Scl through
''' basGrd.load_struc_Scl, appends the extra columns and seeds the rows. Column 1 picks an entry
''' through the cboScl dropdown, and BeforeRowColChange then fills the hidden column 0 with its iPos
''' and column 2 with its description, and checks the numeric cells for the active mode. Callers
''' load saved rows with set_grdScl_AddRow followed by grdScl_TidyAfterAdd. They read rows back with
''' get_grdScl_RowCount and get_grdScl_SingleRow, and check co_nFunc_Tol data with
''' sGrdScl_ValidateForSave. With pub_bAllScl set, the grid holds one fixed row per pub_struc_Scl
''' entry and hides the row buttons; otherwise rows are free and the shared grd_* helpers do cut,
''' paste, insert and sort.
''' </summary>
Public Class ucGrdScl

    ''' <summary>
    ''' Mode values passed as iFunc and kept in pub_iFunc. Each mode picks how many extra columns
    ''' follow the fixed columns 0 to 2 and which cell checks BeforeRowColChange applies.
    ''' </summary>
    Private Const co_nFunc_SCSclGrp As Integer = 0
    Private Const co_nFunc_Tol As Integer = 1
    Private Const co_nFunc_Fact As Integer = 2
    Private Const co_nFunc_SclSea As Integer = 3

    ''' <summary>
    ''' Set by ucScl_Configure and read by the event handlers, grdScl_Clear and
    ''' sGrdScl_ValidateForSave, so it must not change after configuration.
    ''' </summary>
    Public pub_iFunc As Integer
    ''' <summary>
    ''' Buffer that grd_Cut fills and grd_Paste reads, so rows cut from this grid can be pasted back
    ''' into it.
    ''' </summary>
    Public pub_sCutArray(0, 9) As String
    ''' <summary>
    ''' Available entries loaded in ucScl_Configure. In all-entries mode, row i of the grid is built
    ''' from element i, and set_grdScl_AddRow relies on that index matching.
    ''' </summary>
    Public pub_struc_Scl(0) As struc_Scl
    ''' <summary>
    ''' True when every entry gets its own fixed row; column 1 is then locked and the cut, paste,
    ''' insert and sort buttons are hidden.
    ''' </summary>
    Private pub_bAllScl As Boolean
    ''' <summary>
    ''' Passed to grd_BlankRows on every cell move. ucScl_Configure sets it True for every listed
    ''' mode except co_nFunc_Fact.
    ''' </summary>
    Private pub_bAutoAddBlank As Boolean

    ''' <summary>
    ''' Translated message texts, filled in ucScl_Configure. They stay Nothing until then, so the
    ''' validation messages need that call to have run.
    ''' </summary>
    Private sTxt_257_Reference_already_exists As String
    Private sTxt_264_Reference_does_not_exist As String
    Private sTxt_331_Minimum_value_must_be_less_then_maximum_value As String
    Private sTxt_332_Minimum_value_must_be_entered As String
    Private sTxt_333_Maximum_value_must_be_more_than_minimum_value As String
    Private sTxt_334_The_tolerance_must_be_smaller_than_the_tolerance As String
    Private sTxt_335_The_tolerance_must_have_a_value As String
    Private sTxt_336_The_tolerance_must_belargerthanthe_tolerance As String
    Private sTxt_337_The_maximum_length_for_the_tolerance_pair_must_be_empty_if_the_tolerence_applies_to_all_lengths As String
    Private sTxt_338_The_maximum_length_for_the_tolerance_pair_must_more_than_the_previous_pair As String
    Private sTxt_339_The_tolerance_must_be_entered_as_the_previous_pair_have_a_length_defined As String
    Private sTxt_340_There_is_an_error_with_the_following_scalers As String

    ''' <summary>
    ''' Builds the whole grid for one mode; cn is used for every text lookup and for loading
    ''' pub_struc_Scl. iNumCol is the highest index of the extra columns, so the mode adds iNumCol +
    ''' 1 of them, addressed as grid columns i + 3.
    ''' </summary>
    Public Sub ucScl_Configure(ByVal iFunc As Integer, ByVal xSize As Integer, ByVal ySize As Integer, ByVal lblTxt As String, ByVal iScSclLngID As Integer, ByVal bAllScl As Boolean, ByRef cn As OleDb.OleDbConnection, Optional ByVal sLng As String = "GBR")

        Dim iNumCol As Integer
        Dim i As Integer
        Dim iCol As Integer
        Dim clmNew() As C1.Win.C1TrueDBGrid.C1DataColumn

        pub_iFunc = iFunc
        pub_bAllScl = bAllScl
        lblScl.Text = lblTxt

        ' A call with the default "GBR" keeps a language already stored in My.Settings.Lng; an
        ' empty setting or any other sLng overwrites it, and the new value then applies to every
        ' later lookup.
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If

        'Tooltips 
        C1SuperTooltip.SetToolTip(cmdCut, basFrmTran.lngReturnTxt(My.Settings.Lng, 90, cn))
        C1SuperTooltip.SetToolTip(cmdPaste, basFrmTran.lngReturnTxt(My.Settings.Lng, 89, cn))
        C1SuperTooltip.SetToolTip(cmdInsAbove, basFrmTran.lngReturnTxt(My.Settings.Lng, 100, cn))
        C1SuperTooltip.SetToolTip(cmdInsBelow, basFrmTran.lngReturnTxt(My.Settings.Lng, 103, cn))
        C1SuperTooltip.SetToolTip(cmdSort, basFrmTran.lngReturnTxt(My.Settings.Lng, 324, cn))

        'Load strings

        sTxt_257_Reference_already_exists = basFrmTran.lngReturnTxt(My.Settings.Lng, 257, cn)
        sTxt_264_Reference_does_not_exist = basFrmTran.lngReturnTxt(My.Settings.Lng, 264, cn)
        sTxt_331_Minimum_value_must_be_less_then_maximum_value = basFrmTran.lngReturnTxt(My.Settings.Lng, 331, cn)
        sTxt_332_Minimum_value_must_be_entered = basFrmTran.lngReturnTxt(My.Settings.Lng, 332, cn)
        sTxt_333_Maximum_value_must_be_more_than_minimum_value = basFrmTran.lngReturnTxt(My.Settings.Lng, 333, cn)
        sTxt_334_The_tolerance_must_be_smaller_than_the_tolerance = basFrmTran.lngReturnTxt(My.Settings.Lng, 334, cn)
        sTxt_335_The_tolerance_must_have_a_value = basFrmTran.lngReturnTxt(My.Settings.Lng, 335, cn)
        sTxt_336_The_tolerance_must_belargerthanthe_tolerance = basFrmTran.lngReturnTxt(My.Settings.Lng, 336, cn)
        sTxt_337_The_maximum_length_for_the_tolerance_pair_must_be_empty_if_the_tolerence_applies_to_all_lengths = basFrmTran.lngReturnTxt(My.Settings.Lng, 337, cn)
        sTxt_338_The_maximum_length_for_the_tolerance_pair_must_more_than_the_previous_pair = basFrmTran.lngReturnTxt(My.Settings.Lng, 338, cn)
        sTxt_339_The_tolerance_must_be_entered_as_the_previous_pair_have_a_length_defined = basFrmTran.lngReturnTxt(My.Settings.Lng, 339, cn)
        sTxt_340_There_is_an_error_with_the_following_scalers = basFrmTran.lngReturnTxt(My.Settings.Lng, 340, cn)

        'Load structure of available scalers 
        basGrd.load_struc_Scl(iScSclLngID, pub_struc_Scl, cn)

        'Load column definitions 
        If iFunc = co_nFunc_SCSclGrp Then
            iNumCol = 0
            pub_bAutoAddBlank = True
        ElseIf iFunc = co_nFunc_Tol Then
            iNumCol = 9
            pub_bAutoAddBlank = True
        ElseIf iFunc = co_nFunc_Fact Then
            iNumCol = 2
            pub_bAutoAddBlank = False
        ElseIf iFunc = co_nFunc_SclSea Then
            iNumCol = 2
            pub_bAutoAddBlank = True
        End If

        If iNumCol >= 0 Then

            ' New columns are appended after the existing ones, so the first one lands at index 3,
            ' which the i + 3 arithmetic below depends on.
            ReDim clmNew(iNumCol)
            For i = 0 To iNumCol
                clmNew(i) = New C1.Win.C1TrueDBGrid.C1DataColumn
                grdScl.Columns.Insert(grdScl.Columns.Count, clmNew(i))
            Next i

        End If

        'Set binding
        grdScl.SetDataBinding()
        cboScl.SetDataBinding()


        'cboScl
        For i = 0 To UBound(pub_struc_Scl)
            cboScl.AddRow(pub_struc_Scl(i).sSclDisp & ";" & pub_struc_Scl(i).sDescr)
        Next i

        grdScl.Columns(1).DropDown = cboScl
        cboScl.ValueMember = "Scaler"
        cboScl.DisplayMember = "Scaler"
        grdScl.Columns(1).ValueItems.Translate = True
        grdScl.Splits(0).DisplayColumns(1).AutoComplete = True
        grdScl.Splits(0).DisplayColumns(1).Width = 70

        'Set column headings 
        grdScl.Columns(0).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 325, cn)
        grdScl.Columns(1).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 77, cn)
        grdScl.Columns(2).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 213, cn)

        ' Column 0 (the iPos key) is hidden. Column 2 (the description) is locked and cannot take
        ' focus, so only code writes it.
        grdScl.Splits(0).DisplayColumns(0).Visible = False
        grdScl.Splits(0).DisplayColumns(2).Locked = True
        grdScl.Splits(0).DisplayColumns(2).AllowFocus = False

        'set column headings for specific functions 
        If iNumCol >= 0 Then
            For i = 0 To iNumCol

                iCol = i + 3
                grdScl.Splits(0).DisplayColumns(iCol).Visible = True
                If iFunc = co_nFunc_SclSea Then
                    If i = 0 Then
                        grdScl.Columns(iCol).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 326, cn)
                    ElseIf i = 1 Then
                        grdScl.Columns(iCol).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 327, cn)
                    End If
                ElseIf iFunc = co_nFunc_Tol Then
                    If i = 0 Then
                        grdScl.Columns(iCol).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 76, cn)
                        'Set dropdown box
                        With grdScl.Columns(iCol).ValueItems
                            .Values.Clear()
                            .Values.Add(New C1.Win.C1TrueDBGrid.ValueItem("0", basFrmTran.lngReturnTxt(My.Settings.Lng, 328, cn)))
                            .Values.Add(New C1.Win.C1TrueDBGrid.ValueItem("1", "%"))
                            .Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                            .DefaultItem = 0
                            .Translate = True
                            .Validate = True
                        End With
                    ElseIf i = 1 Or i = 4 Or i = 7 Then
                        If i = 1 Then
                            grdScl.Columns(iCol).Caption = "1: "
                        ElseIf i = 4 Then
                            grdScl.Columns(iCol).Caption = "2: "
                        Else
                            grdScl.Columns(iCol).Caption = "3: "
                        End If
                        grdScl.Columns(iCol).Caption &= "-" & basFrmTran.lngReturnTxt(My.Settings.Lng, 329, cn)
                    ElseIf i = 2 Or i = 5 Or i = 8 Then
                        If i = 2 Then
                            grdScl.Columns(iCol).Caption = "1: "
                        ElseIf i = 5 Then
                            grdScl.Columns(iCol).Caption = "2: "
                        Else
                            grdScl.Columns(iCol).Caption = "3: "
                        End If
                        grdScl.Columns(iCol).Caption &= "+" & basFrmTran.lngReturnTxt(My.Settings.Lng, 329, cn)
                    ElseIf i = 3 Or i = 6 Then
                        If i = 3 Then
                            grdScl.Columns(iCol).Caption = "1: "
                        ElseIf i = 6 Then
                            grdScl.Columns(iCol).Caption = "2: "
                        End If
                        grdScl.Columns(iCol).Caption &= basFrmTran.lngReturnTxt(My.Settings.Lng, 330, cn)
                    End If
                ElseIf iFunc = co_nFunc_Fact Then
                    Select Case i
                        Case 0
                            grdScl.Columns(iCol).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 76, cn)
                            'Set dropdown box
                            With grdScl.Columns(iCol).ValueItems
                                .Values.Clear()
                                .Values.Add(New C1.Win.C1TrueDBGrid.ValueItem("0", basFrmTran.lngReturnTxt(My.Settings.Lng, 328, cn)))
                                .Values.Add(New C1.Win.C1TrueDBGrid.ValueItem("1", "%"))
                                .Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                                .DefaultItem = 0
                                .Translate = True
                                .Validate = True
                            End With
                        Case 1
                            grdScl.Columns(iCol).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 233, cn)
                    End Select
                End If
            Next

            'Add standard splits 
            grd_AddStandardSplit(grdScl)

            For i = 0 To iNumCol
                iCol = i + 3

                ' Extra columns are right-aligned, and numeric ones use "General Number". In every
                ' mode the last extra column gets width 0, which keeps it out of view.
                If iFunc = co_nFunc_SclSea Then
                    grdScl.Splits(1).DisplayColumns(iCol).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdScl.Splits(1).DisplayColumns(iCol).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    If i = 0 Or i = 1 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 70
                        grdScl.Columns(iCol).NumberFormat = "General Number"
                    ElseIf i = 2 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 0
                    End If
                ElseIf iFunc = co_nFunc_Tol Then
                    grdScl.Splits(1).DisplayColumns(iCol).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdScl.Splits(1).DisplayColumns(iCol).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    If i = 0 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 50
                    ElseIf i = 1 Or i = 4 Or i = 7 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 70
                        grdScl.Columns(iCol).NumberFormat = "General Number"
                    ElseIf i = 2 Or i = 5 Or i = 8 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 70
                        grdScl.Columns(iCol).NumberFormat = "General Number"
                    ElseIf i = 3 Or i = 6 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 70
                        grdScl.Columns(iCol).NumberFormat = "General Number"
                    ElseIf i = 9 Then
                        grdScl.Splits(1).DisplayColumns(iCol).Width = 0
                    End If
                ElseIf iFunc = co_nFunc_Fact Then
                    grdScl.Splits(1).DisplayColumns(iCol).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdScl.Splits(1).DisplayColumns(iCol).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

                    Select Case i
                        Case 0
                            grdScl.Splits(1).DisplayColumns(iCol).Width = 50
                        Case 1
                            grdScl.Splits(1).DisplayColumns(iCol).Width = 70
                            grdScl.Columns(iCol).NumberFormat = "General Number"
                        Case 2
                            grdScl.Splits(1).DisplayColumns(iCol).Width = 0
                    End Select
                ElseIf iFunc = co_nFunc_SCSclGrp Then
                    If i = 0 Then grdScl.Splits(1).DisplayColumns(iCol).Width = 0
                End If
            Next i
        End If 'section off inividual header splits 

        'Disable column 1 so cursor doesn't go stop 
        'for simpler scalers 
        If pub_bAllScl Then
            grdScl.Splits(0).DisplayColumns(1).Locked = True

            'add standard number of scalers according 
            'to structure already loaded
            For i = 0 To UBound(pub_struc_Scl)
                grdScl.AddRow(i.ToString & ";" & pub_struc_Scl(i).sSclDisp & ";" & pub_struc_Scl(i).sDescr)
            Next i

            cmdCut.Visible = False
            cmdPaste.Visible = False
            cmdInsAbove.Visible = False
            cmdInsBelow.Visible = False
            cmdSort.Visible = False


            'Regrid and style to fit 
            grd_TidyAfterAdd(grdScl, -1, "N")

            'Delete two empty rows that are left over from
            'regrid so that only rows with data are left 
            grdScl.Delete(grdScl.RowCount - 1)
            grdScl.Delete(grdScl.RowCount - 1)
        Else
            cmdCut.Visible = True
            cmdPaste.Visible = True
            cmdInsAbove.Visible = True
            cmdInsBelow.Visible = True
            cmdSort.Visible = True

            'add two blank rows 
            grdScl.AddRow(";;")
            grdScl.AddRow(";;")
        End If

    End Sub

    ''' <summary>
    ''' Stretches the grid to fill the control, leaving 10 pixels on the right and 5 at the bottom.
    ''' It needs calling again after the control is resized.
    ''' </summary>
    Public Sub ucSclSetSize()

        grdScl.Width = Me.Width - grdScl.Location.X - 10
        grdScl.Height = Me.Height - grdScl.Location.Y - 5

    End Sub

    ''' <summary>
    ''' The shared helper's result becomes e.Cancel, so True blocks editing of the current cell.
    ''' </summary>
    Private Sub grdScl_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdScl.BeforeColEdit
        e.Cancel = grd_BeforeColEdit(grdScl, -1)
    End Sub

    ''' <summary>
    ''' Runs before the cursor leaves a cell, while grdScl.Col and grdScl.Row still point at the
    ''' cell being left. Setting e.Cancel keeps the cursor there. Column 1 is checked first, then
    ''' the numeric columns of the active mode.
    ''' </summary>
    Private Sub grdScl_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles grdScl.BeforeRowColChange

        Dim bFound As Boolean
        Dim i As Integer

        If grdScl.Col = 1 Then

            ' Uppercased before the duplicate search and the table lookup, so both compare the
            ' uppercased text.
            grdScl.Columns(1).Value = UCase(grdScl.Columns(1).Value.ToString)

            'If valid, force into upper case. Validate it against
            If grdScl.Columns(1).Value <> "" Then
                'used
                For i = 0 To grdScl.RowCount - 1
                    If grdScl.Columns(1).Value = grdScl(i, 1).ToString And i <> grdScl.Row Then
                        MsgBox(sTxt_257_Reference_already_exists & ": " & grdScl.Columns(1).Value, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                        e.Cancel = True
                    End If
                Next i
                'Validate against structure of available scalers 
                bFound = False
                For i = 0 To UBound(pub_struc_Scl)
                    If grdScl.Columns(1).Value = pub_struc_Scl(i).sSclDisp Then
                        bFound = True
                        Exit For
                    ElseIf grdScl.Columns(1).Value = pub_struc_Scl(i).sScl Then
                        grdScl.Columns(1).Value = pub_struc_Scl(i).sSclDisp
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MsgBox(sTxt_264_Reference_does_not_exist & ": " & grdScl.Columns(1).Value, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                    e.Cancel = True
                End If
            Else
                ' Clearing column 1 resets the key to 0 and blanks the description.
                grdScl.Columns(0).Value = 0
                grdScl.Columns(2).Value = ""
            End If

            ' For an accepted entry, column 0 gets its iPos. Only when the shown description
            ' differs (a changed entry) is the description rewritten and split 0 resized to
            ' columns 1 and 2 plus the record selector. In co_nFunc_Fact and co_nFunc_Tol, column
            ' 3 is also reset to "0".
            If Not e.Cancel Then
                For i = 0 To UBound(pub_struc_Scl)
                    If pub_struc_Scl(i).sSclDisp = grdScl.Columns(1).Value Then
                        grdScl.Columns(0).Value = pub_struc_Scl(i).iPos
                        If grdScl.Columns(2).Value <> pub_struc_Scl(i).sDescr Then
                            grdScl.Columns(2).Value = pub_struc_Scl(i).sDescr
                            grdScl.Splits(0).DisplayColumns(2).AutoSize()
                            grdScl.Splits(0).SplitSize = grdScl.Splits(0).DisplayColumns(1).Width + grdScl.Splits(0).DisplayColumns(2).Width + grdScl.Splits(0).RecordSelectorWidth

                            If pub_iFunc = co_nFunc_Fact Or pub_iFunc = co_nFunc_Tol Then
                                grdScl.Columns(3).Value = "0"
                            End If
                            Exit For
                        End If

                    End If
                Next i
            End If
        End If

        Select Case pub_iFunc
            Case co_nFunc_SclSea
                ' co_nFunc_SclSea keeps a minimum in column 3 and a maximum in column 4. Text is
                ' normalised through CDbl, so "1.50" becomes "1.5", and text that fails to convert
                ' is blanked without a message. Example: minimum 5 against maximum 3 shows message
                ' 331 and holds the cursor.
                If grdScl.Col = 3 And grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                    Try
                        grdScl.Columns(grdScl.Col).Value = CDbl(grdScl.Columns(grdScl.Col).Value.ToString).ToString
                    Catch ex As Exception
                        grdScl.Columns(grdScl.Col).Value = ""
                    End Try
                    If grdScl.Columns(4).Value.ToString <> "" And grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                        If CDbl(grdScl.Columns(grdScl.Col).Value) > CDbl(grdScl.Columns(4).Value.ToString) Then
                            MsgBox(sTxt_331_Minimum_value_must_be_less_then_maximum_value, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                            e.Cancel = True
                        End If
                    End If

                End If
                If grdScl.Col = 4 And grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                    Try
                        grdScl.Columns(grdScl.Col).Value = CDbl(grdScl.Columns(grdScl.Col).Value.ToString).ToString
                    Catch ex As Exception
                        grdScl.Columns(grdScl.Col).Value = ""
                    End Try
                    ' A maximum needs a minimum. Example: maximum 2 with minimum 3 is rejected,
                    ' while equal values pass because the test is a strict "<".
                    If grdScl.Columns(grdScl.Col).Value <> "" Then
                        If grdScl.Columns(3).Value = "" Then
                            MsgBox(sTxt_332_Minimum_value_must_be_entered, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                            e.Cancel = True
                        ElseIf CDbl(grdScl.Columns(grdScl.Col).Value) < CDbl(grdScl.Columns(3).Value.ToString) Then
                            MsgBox(sTxt_333_Maximum_value_must_be_more_than_minimum_value, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                            e.Cancel = True
                        End If
                    End If
                End If
            Case co_nFunc_Tol
                ' Every extra column after the type column 3 is normalised through CDbl; text that
                ' fails to convert is blanked.
                If grdScl.Col > 3 And grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                    Try
                        grdScl.Columns(grdScl.Col).Value = CDbl(grdScl.Columns(grdScl.Col).Value.ToString).ToString
                    Catch ex As Exception
                        grdScl.Columns(grdScl.Col).Value = ""
                    End Try
                End If
                Select Case grdScl.Col
                    ' First value of each pair. For columns 7 and 10 it is required when column 6
                    ' or 9 before it is filled, and it may not exceed its partner in the next
                    ' column. Example: 0.2 in column 7 with 0.1 in column 8 is rejected.
                    Case 4, 7, 10
                        If grdScl.Col > 4 And grdScl.Columns(grdScl.Col - 1).Value.ToString <> "" Then
                            If grdScl.Columns(grdScl.Col).Value.ToString = "" Then
                                MsgBox(sTxt_339_The_tolerance_must_be_entered_as_the_previous_pair_have_a_length_defined, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            End If
                        End If

                        If grdScl.Columns(grdScl.Col).Value.ToString <> "" And grdScl.Columns(grdScl.Col + 1).Value.ToString <> "" And Not e.Cancel Then
                            If CDbl(grdScl.Columns(grdScl.Col).Value.ToString) > CDbl(grdScl.Columns(grdScl.Col + 1).Value.ToString) Then
                                MsgBox(sTxt_334_The_tolerance_must_be_smaller_than_the_tolerance, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            End If
                        End If
                    ' Second value of a pair. It is required whenever the first is filled and must
                    ' be at least equal to it, so 0.1 followed by 0.1 passes.
                    Case 5, 8, 11
                        If grdScl.Columns(grdScl.Col - 1).Value.ToString <> "" Then
                            If grdScl.Columns(grdScl.Col).Value.ToString = "" Then
                                MsgBox(sTxt_335_The_tolerance_must_have_a_value, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            ElseIf CDbl(grdScl.Columns(grdScl.Col).Value.ToString) < CDbl(grdScl.Columns(grdScl.Col - 1).Value.ToString) Then
                                MsgBox(sTxt_336_The_tolerance_must_belargerthanthe_tolerance, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            End If
                        End If
                    ' Column 6 may be empty, but if filled it must be above zero; both 0 and
                    ' negatives are rejected.
                    Case 6
                        If grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                            If CDbl(grdScl.Columns(grdScl.Col).Value) <= 0 Then
                                MsgBox(sTxt_337_The_maximum_length_for_the_tolerance_pair_must_be_empty_if_the_tolerence_applies_to_all_lengths, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            End If
                        End If
                    ' Column 9 must be above zero and strictly above column 6. Val turns an empty
                    ' column 6 into 0, so any positive value then passes. Example: 100 in column 6
                    ' and 100 in column 9 shows message 338.
                    Case 9
                        If grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                            If CDbl(grdScl.Columns(grdScl.Col).Value) <= 0 Then
                                MsgBox(sTxt_337_The_maximum_length_for_the_tolerance_pair_must_be_empty_if_the_tolerence_applies_to_all_lengths, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            ElseIf CDbl(grdScl.Columns(grdScl.Col).Value) <= Val(grdScl.Columns(6).Value.ToString) Then
                                MsgBox(sTxt_338_The_maximum_length_for_the_tolerance_pair_must_more_than_the_previous_pair, MsgBoxStyle.Critical, My.Settings.Lng_Error)
                                e.Cancel = True
                            End If
                        End If
                End Select
            Case co_nFunc_Fact
                ' co_nFunc_Fact normalises the columns after the type column, but unconvertible
                ' text becomes 0 here rather than blank.
                If grdScl.Col > 3 And grdScl.Columns(grdScl.Col).Value.ToString <> "" Then
                    Try
                        grdScl.Columns(grdScl.Col).Value = CDbl(grdScl.Columns(grdScl.Col).Value.ToString).ToString
                    Catch
                        grdScl.Columns(grdScl.Col).Value = 0
                    End Try
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Sends Enter to the active window after a dropdown choice, so the cursor moves on just as
    ''' after typing a value.
    ''' </summary>
    Private Sub grdScl_ComboSelect(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles grdScl.ComboSelect
        'move to next column 
        SendKeys.Send(vbCr)

    End Sub

    ''' <summary>
    ''' After each move, grd_BlankRows maintains blank rows according to pub_bAutoAddBlank and
    ''' reports whether one exists. Only in split 1, and when that report is True, does the cursor
    ''' jump to the next line: after the last column, or in co_nFunc_Tol on reaching column 7 or 10
    ''' while column 6 or 9 holds 0 or nothing. Example: tabbing out of an empty column 6 lands on
    ''' the next row.
    ''' </summary>
    Private Sub grdScl_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdScl.RowColChange

        Dim bBlankFound As Boolean

        bBlankFound = grd_BlankRows(pub_bAutoAddBlank, grdScl)

        If grdScl.SplitIndex = 1 And bBlankFound Then
            If grdScl.Col = grdScl.Columns.Count - 1 Then
                'go to next line if last cell 
                grd_NextLine(grdScl)
            Else
                'Special condition
                'Move to new line if col 1 of complex scalers is zero
                Select Case pub_iFunc
                    Case co_nFunc_Tol
                        If grdScl.Col = 7 Or grdScl.Col = 10 Then
                            If Val(grdScl.Columns(grdScl.Col - 1).Value.ToString) = 0 Then
                                grd_NextLine(grdScl)
                            End If
                        End If
                End Select
            End If
        End If

    End Sub

    Private Sub cmdInsAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsAbove.Click
        grd_InsAbove(grdScl)
    End Sub

    Private Sub cmdInsBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsBelow.Click
        grd_InsBelow(grdScl)
    End Sub

    Private Sub InsertRows(ByVal bAbove As Boolean, ByVal iNumInsert As Integer)
        grd_InsertRows(grdScl, bAbove, iNumInsert)
    End Sub

    ''' <summary>
    ''' grd_Cut stores the removed rows in pub_sCutArray for a later cmdPaste click.
    ''' </summary>
    Private Sub cmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCut.Click
        Dim bOK As Boolean

        bOK = grd_Cut(grdScl, pub_sCutArray)

    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        grd_Paste(grdScl, pub_sCutArray)
    End Sub

    Private Sub cmdSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSort.Click
        'Sort the grid according to the first column 
        'This MUST be empty when function called 
        grd_Sort(grdScl, 0)
    End Sub

    ''' <summary>
    ''' Counts through the shared get_RowCount helper rather than grdScl.RowCount. Callers loop up
    ''' to this value with get_grdScl_SingleRow.
    ''' </summary>
    Public Function get_grdScl_RowCount() As Integer
        get_grdScl_RowCount = get_RowCount(grdScl)
    End Function

    ''' <summary>
    ''' Joins every column of row iRow with ";" and swaps column 1 back from its sSclDisp to that
    ''' entry's sScl, so saved rows carry the sScl form. Example: a row "3", "D1", "Desc", "0",
    ''' "1.5" whose entry has sScl "S1" returns "3;S1;Desc;0;1.5" followed by the rest of its
    ''' columns.
    ''' </summary>
    Public Function get_grdScl_SingleRow(ByVal iRow As Integer) As String

        Dim i As Integer
        Dim j As Integer

        get_grdScl_SingleRow = ""

        'identify scaler 
        For j = 0 To UBound(pub_struc_Scl)
            If grdScl(iRow, 1).ToString = pub_struc_Scl(j).sSclDisp Then Exit For
        Next j

        For i = 0 To grdScl.Columns.Count - 1
            If i = 1 Then
                get_grdScl_SingleRow &= pub_struc_Scl(j).sScl
            Else
                get_grdScl_SingleRow &= grdScl(iRow, i).ToString
            End If
            If i <> grdScl.Columns.Count - 1 Then get_grdScl_SingleRow &= ";"
        Next i


    End Function

    ''' <summary>
    ''' Looks up sScl among the entries; an unknown sScl adds nothing. All-entries mode splits sRow
    ''' on ";" and writes it from column 3 into the existing row at the entry's array index.
    ''' Example: sRow "1;0.1;0.2" for index 4 sets cells (4,3), (4,4) and (4,5). Free mode appends
    ''' "iPos;sSclDisp;;sRow" through grd_AddRow, leaving the description field empty and passing
    ''' iPos and sDescr.
    ''' </summary>
    Public Sub set_grdScl_AddRow(ByVal iRow As Integer, ByVal sScl As String, ByVal sRow As String)

        'pub_struc_Scl is the structure for all available scalers 

        Dim i As Integer
        Dim j As Integer
        Dim sValues() As String

        For i = 0 To UBound(pub_struc_Scl)
            If sScl = pub_struc_Scl(i).sScl Then
                If pub_bAllScl Then
                    'split string on ";"
                    sValues = Split(sRow, ";")
                    For j = 0 To UBound(sValues)
                        grdScl(i, j + 3) = sValues(j)
                    Next j
                Else
                    'set value for dropdown scaler - column 1 
                    grd_AddRow(grdScl, pub_struc_Scl(i).iPos.ToString & ";" & pub_struc_Scl(i).sSclDisp & ";;" & sRow, pub_struc_Scl(i).iPos, pub_struc_Scl(i).sDescr)

                End If
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' All-entries mode keeps its rows. Only co_nFunc_Fact resets them, with "0" in the type column
    ''' and an empty column 4; the other modes leave their values in place. Free mode empties the
    ''' grid through grd_Clear.
    ''' </summary>
    Public Sub grdScl_Clear()

        Dim i As Integer

        If pub_bAllScl Then
            'set factors to zero 
            If pub_iFunc = co_nFunc_Fact Then
                For i = 0 To grdScl.RowCount - 1
                    grdScl(i, 3) = "0"
                    grdScl(i, 4) = ""
                Next i
            End If
        Else
            grd_Clear(grdScl, "N")
        End If

    End Sub

    ''' <summary>
    ''' Call after a batch of set_grdScl_AddRow calls. In all-entries mode the two trailing rows are
    ''' removed, as in ucScl_Configure, so the row count matches pub_struc_Scl again.
    ''' </summary>
    Public Sub grdScl_TidyAfterAdd()


        grd_TidyAfterAdd(grdScl, -1, "N")

        'Delete two empty rows that are left over from
        'regrid so that only rows with data are left 
        If pub_bAllScl Then
            grdScl.Delete(grdScl.RowCount - 1)
            grdScl.Delete(grdScl.RowCount - 1)
        End If

    End Sub

    ''' <summary>
    ''' Sorts the grid by column iCol through the shared grd_Sort helper.
    ''' </summary>
    Public Sub grdScl_Sort(ByVal iCol As Integer)
        grd_Sort(grdScl, iCol)
    End Sub

    ''' <summary>
    ''' Checks only co_nFunc_Tol and returns "" for any other mode. For each row with an entry, the
    ''' pairs at columns 4/5, 7/8 and 10/11 are tested in order: both values must be present and the
    ''' first must not exceed the second. The next pair is checked only when the column after the
    ''' current pair (6, 9 or 12) is filled. Example: 0.1 / 0.2 with an empty column 6 passes, while
    ''' an empty column 4 fails, so the first pair is always required.
    ''' </summary>
    Public Function sGrdScl_ValidateForSave() As String

        Dim i As Integer
        Dim j As Integer
        Dim bErrorFound As Boolean

        sGrdScl_ValidateForSave = ""

        Select Case pub_iFunc
            Case co_nFunc_Tol
                For i = 0 To grdScl.RowCount - 1
                    'reset flags 
                    bErrorFound = False
                    'check if there are any errors. 
                    'if there are any errors, show the user grid and raise an error msg 
                    If grdScl(i, 1).ToString.Trim <> "" Then
                        For j = 4 To 10 Step 3
                            'test for bigger than or smaller than 
                            If grdScl(i, j).ToString = "" Or grdScl(i, j + 1).ToString = "" Then
                                bErrorFound = True
                                Exit For
                            ElseIf CDbl(grdScl(i, j).ToString) > CDbl(grdScl(i, j + 1).ToString) Then
                                bErrorFound = True
                                Exit For
                            End If
                            'Check to see if another pair has been filled in
                            If grdScl(i, j + 2).ToString = "" Then Exit For
                        Next
                        If bErrorFound Then
                            ' The message text comes first, followed by each failing entry name,
                            ' joined with " ,".
                            If sGrdScl_ValidateForSave = "" Then
                                sGrdScl_ValidateForSave = sTxt_340_There_is_an_error_with_the_following_scalers & ": " & grdScl(i, 1).ToString.Trim
                            Else
                                sGrdScl_ValidateForSave &= " ," & grdScl(i, 1).ToString.Trim
                            End If
                        End If
                    End If
                Next i
                ' The newline is added only when errors were found, so callers can treat "" as
                ' success.
                If sGrdScl_ValidateForSave <> "" Then sGrdScl_ValidateForSave &= vbNewLine
        End Select

    End Function

End Class
