' Builds and drives a grid editor that lists rows from one code group (Y) against value columns
' from another (X), with both groups read from the Gc and GcItem tables. ucGrdGc_Configure must
' run first: it parses the semicolon options string into pub_sGrdGcOpt, loads the X items that
' become value columns and the Y items that feed the reference drop-down, and then lays out two
' splits (frozen Ref/Descr on the left, values on the right). The grid's edit events then check
' each cell against pub_yGcItem and the numeric and ordering rules. The public get/set methods
' move data in and out as "key;value" strings, matching X items by Ref or by ID as the options
' choose.
Imports System.Data.OleDb

Public Class ucGrdGc
    ''' <summary>
    ''' X items in display order, one per value column; item i sits in grid column i + 3 and its
    ''' index is stored as that column's Tag.
    ''' </summary>
    Public pub_xGcItem(0) As struc_GcItem
    ''' <summary>
    ''' Upper index of pub_xGcItem, or -1 when no X group was found; every loop over value columns
    ''' runs 0 to this value.
    ''' </summary>
    Public pub_xGcItemSize As Integer
    ''' <summary>
    ''' Y items offered in the Ref drop-down. A row's hidden column 0 stores an index into this
    ''' array, so its order must not change after configuration.
    ''' </summary>
    Public pub_yGcItem(0) As struc_GcItem
    ''' <summary>
    ''' Parsed configuration options, indexed by the co_GrdGcOpt_* constants below; its upper bound
    ''' stays 0 until ucGrdGc_Configure has run.
    ''' </summary>
    Public pub_sGrdGcOpt(0) As String
    ''' <summary>
    ''' Buffer handed to both grd_Cut and grd_Paste, so a cut is held here until a paste in this
    ''' control uses it.
    ''' </summary>
    Public pub_sCutArray(0, 9) As String

    Private sTxt_210_Value_must_be_a_number As String
    Private sTxt_257_Reference_already_exists As String
    Private sTxt_264_Reference_does_not_exist As String
    Private sTxt_287_Value_must_be_smaller_or_equal_to_the_next_column As String
    Private sTxt_288_Value_must_be_smaller_than_next_column As String
    Private sTxt_289_Value_must_be_larger_or_equal_to_the_next_column As String
    Private sTxt_290_Value_must_be_larger_than_next_column As String
    Private sTxt_8_Error As String

    ''' <summary>
    ''' Slot positions of the fields in the semicolon-separated sParam string: for example the 2nd
    ''' field (index 1) is the X group Ref and the 13th (index 12) is the label text.
    ''' </summary>
    Const co_GrdGcOpt_Func As Integer = 0
    Const co_GrdGcOpt_XRef As Integer = 1
    Const co_GrdGcOpt_YRef As Integer = 2
    Const co_GrdGcOpt_XAct As Integer = 3
    Const co_GrdGcOpt_YAct As Integer = 4
    Const co_GrdGcOpt_XOrder As Integer = 5
    Const co_GrdGcOpt_YOrder As Integer = 6
    Const co_GrdGcOpt_XSel As Integer = 7
    Const co_GrdGcOpt_YSel As Integer = 8
    Const co_GrdGcOpt_NorS As Integer = 9
    Const co_GrdGcOpt_YDflt As Integer = 10
    Const co_GrdGcOpt_Col0Hdr As Integer = 11
    Const co_GrdGcOpt_Descr As Integer = 12
    Const co_GrdGcOpt_RefToHideOrShowValues As Integer = 13
    Const co_GrdGcOpt_NoAddInGrid As Integer = 14
    Const co_GrdGcOpt_MaxNumParam As Integer = 15

    ''' <summary>
    ''' sParam is split on ";" into option slots; cn must be open, because readers and adapters run
    ''' on it directly. sLng picks the language for every text looked up through lngReturnTxt.
    ''' </summary>
    Public Sub ucGrdGc_Configure(ByVal sParam As String, ByRef cn As OleDbConnection, Optional ByVal sLng As String = "GBR")
        Dim iRowCtr As Integer
        Dim iColCtr As Integer
        Dim grdGcCol() As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim iUCol As Integer
        Dim iRow2Ctr As Integer
        Dim sSql As String
        Dim xGcCmd As OleDbCommand
        Dim xGcAdt As New OleDbDataAdapter
        Dim xGcDtr As OleDbDataReader
        Dim xDs As DataSet
        Dim iXGcID As Integer = 0
        Dim iYGcID As Integer = 0
        Dim iTmpRowCtr As Integer
        Dim iMaxWidth As Integer

        Dim sXRef As String = ""
        Dim sYRef As String = ""

        Dim pGrdGcOpt() As String
        pGrdGcOpt = Split(sParam, ";")

        ' The stored language is replaced only when none is set yet or a non-default language is
        ' passed; a call with "GBR" while the setting holds another language keeps that setting.
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If
        '------------------------------------
        'get texts
        '------------------------------------
        sTxt_210_Value_must_be_a_number = lngReturnTxt(My.Settings.Lng, 210, cn)
        ' Message texts are fetched once here into fields, so the validation handlers can show
        ' them without needing the connection.
        sTxt_257_Reference_already_exists = lngReturnTxt(My.Settings.Lng, 257, cn)
        sTxt_264_Reference_does_not_exist = lngReturnTxt(My.Settings.Lng, 264, cn)
        sTxt_8_Error = lngReturnTxt(My.Settings.Lng, 8, cn)
        sTxt_287_Value_must_be_smaller_or_equal_to_the_next_column = lngReturnTxt(My.Settings.Lng, 287, cn)
        sTxt_288_Value_must_be_smaller_than_next_column = lngReturnTxt(My.Settings.Lng, 288, cn)
        sTxt_289_Value_must_be_larger_or_equal_to_the_next_column = lngReturnTxt(My.Settings.Lng, 289, cn)
        sTxt_290_Value_must_be_larger_than_next_column = lngReturnTxt(My.Settings.Lng, 290, cn)

        '------------------------------------
        'tooltips
        '------------------------------------
        C1SuperTooltip.SetToolTip(cmdCut, lngReturnTxt(My.Settings.Lng, 90, cn))
        ' Tooltips are set whether or not the edit buttons end up visible; visibility is decided
        ' at the end of this method.
        C1SuperTooltip.SetToolTip(cmdPaste, lngReturnTxt(My.Settings.Lng, 89, cn))

        C1SuperTooltip.SetToolTip(cmdInsAbove, lngReturnTxt(My.Settings.Lng, 100, cn))
        C1SuperTooltip.SetToolTip(cmdInsBelow, lngReturnTxt(My.Settings.Lng, 103, cn))

        '-------------------------------------------------
        'resize GrdGcOpt array, get values, default to ""
        '-------------------------------------------------
        ReDim Preserve pub_sGrdGcOpt(co_GrdGcOpt_MaxNumParam)
        ' Every slot is cleared to "" first, so options left out of sParam read as empty rather
        ' than as values from an earlier configuration.
        For iRow2Ctr = 0 To UBound(pub_sGrdGcOpt)
            pub_sGrdGcOpt(iRow2Ctr) = ""
        Next iRow2Ctr
        ' NoAddInGrid defaults to "N" (editing allowed) and is overwritten only when sParam has at
        ' least 15 fields.
        pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid) = "N"
        For iRow2Ctr = 0 To UBound(pGrdGcOpt)
            pub_sGrdGcOpt(iRow2Ctr) = pGrdGcOpt(iRow2Ctr)
        Next iRow2Ctr

        '--------------------------------------------
        'Add group name as label before grid
        '--------------------------------------------
        lblGc.Text = pub_sGrdGcOpt(co_GrdGcOpt_Descr)


        '----------------------------------
        'Get MK6Info from xref param
        '----------------------------------
        iXGcID = -1
        ' iXGcID stays -1 when the XRef option is empty or no Gc row has that Ref. If several rows
        ' match, the reader loop keeps the last one.
        sXRef = ""
        If pub_sGrdGcOpt(co_GrdGcOpt_XRef) <> "" Then
            sSql = "SELECT Gc.GcID, Gc.MK6Info FROM Gc WHERE Gc.Ref = ?"
            xGcCmd = New OleDbCommand(sSql, cn)
            xGcCmd.Parameters.AddWithValue("@Ref", pub_sGrdGcOpt(co_GrdGcOpt_XRef))
            xGcDtr = xGcCmd.ExecuteReader()
            If xGcDtr.HasRows Then
                While xGcDtr.Read
                    iXGcID = xGcDtr(0)
                    sXRef = xGcDtr(1).ToString
                End While
            End If
        End If
        '----------------------------------
        'For X functionality either from 
        'GcItem or from Gc
        'Y is always from Gc
        '----------------------------------
        If pub_sGrdGcOpt(co_GrdGcOpt_Func) = 0 Then
            ' This lookup runs only when Func is 0 (Y items come from the GcItem rows of one
            ' group). A missing Y group sets the ID to -1, and the later query then returns no
            ' rows.
            sSql = "SELECT Gc.GcID, Gc.MK6Info FROM Gc WHERE Gc.Ref = ?"
            xGcCmd = New OleDbCommand(sSql, cn)
            xGcCmd.Parameters.AddWithValue("@Ref", pub_sGrdGcOpt(co_GrdGcOpt_YRef))
            xGcDtr = xGcCmd.ExecuteReader()
            If xGcDtr.HasRows Then
                While xGcDtr.Read
                    iYGcID = xGcDtr(0)
                    sYRef = xGcDtr(1).ToString
                End While
            Else
                iYGcID = -1
                sYRef = ""
            End If
        End If
        '******************************
        'x should always come from Gc table
        'No need to qualify act
        '******************************
        If iXGcID <> -1 Then
            ' The group ID is an integer and is concatenated into the SQL; the Act filter goes
            ' through an OleDb "?" parameter. The ORDER BY column name is taken from the XOrder
            ' option as given.
            sSql = "SELECT GcItem.GcItemID, GcItem.Ref, GcItem.Descr, GcItem.Act, GcItem.MK6Info, GcItem.Lng" & _
            " FROM GcItem WHERE GcItem.GcID = " & iXGcID.ToString
            If pub_sGrdGcOpt(co_GrdGcOpt_XAct) <> "" Then
                sSql = sSql & " AND GcItem.Act = ?"
            End If
            sSql = sSql & " ORDER BY GcItem." & pub_sGrdGcOpt(co_GrdGcOpt_XOrder)
            xGcCmd = New OleDbCommand(sSql, cn)
            If pub_sGrdGcOpt(co_GrdGcOpt_XAct) <> "" Then
                xGcCmd.Parameters.AddWithValue("@Act", pub_sGrdGcOpt(co_GrdGcOpt_XAct))
            End If
            xGcAdt.SelectCommand = xGcCmd
            xGcAdt.TableMappings.Add("Table", "GcItem")
            xDs = New DataSet
            xGcAdt.Fill(xDs)
            xGcAdt.Dispose()
            ' With no X items the size becomes -1, which leaves only the fixed columns later on.
            pub_xGcItemSize = xDs.Tables(0).Rows.Count - 1
            ReDim Preserve pub_xGcItem(xDs.Tables(0).Rows.Count - 1)
            For iRowCtr = 0 To xDs.Tables(0).Rows.Count - 1
                pub_xGcItem(iRowCtr).iGcItemID = xDs.Tables(0).Rows(iRowCtr).Item("GcItemID")
                pub_xGcItem(iRowCtr).sRef = xDs.Tables(0).Rows(iRowCtr).Item("Ref").ToString.Trim
                pub_xGcItem(iRowCtr).sDescr = xDs.Tables(0).Rows(iRowCtr).Item("Descr").ToString.Trim
                pub_xGcItem(iRowCtr).sAct = xDs.Tables(0).Rows(iRowCtr).Item("Act").ToString.Trim
                pub_xGcItem(iRowCtr).sMK6Info = xDs.Tables(0).Rows(iRowCtr).Item("MK6Info").ToString.Trim
                ' A positive Lng number replaces the stored description with the translated text;
                ' a null or zero Lng keeps the Descr column.
                If IsDBNull(xDs.Tables(0).Rows(iRowCtr).Item("Lng")) = True Then
                    pub_xGcItem(iRowCtr).iLng = 0
                Else
                    pub_xGcItem(iRowCtr).iLng = xDs.Tables(0).Rows(iRowCtr).Item("Lng").ToString.Trim
                    If pub_xGcItem(iRowCtr).iLng > 0 Then
                        pub_xGcItem(iRowCtr).sDescr = lngReturnTxt(My.Settings.Lng, pub_xGcItem(iRowCtr).iLng, cn)
                    End If
                End If
            Next iRowCtr
        Else
            pub_xGcItemSize = -1
        End If
        '****************************************
        'Y can be either from Gc or GcItem table
        'needs to get act value
        'needs to get order by value
        '****************************************
        sSql = ""
        ' Func 0 reads the items of one group, while Func 1 lists the Gc groups themselves. Both
        ' alias the key column as ID so the copy loop below reads either result the same way.
        Select Case pub_sGrdGcOpt(co_GrdGcOpt_Func)
            Case 0
                sSql = "SELECT GcItem.GcItemID AS ID, GcItem.Ref, GcItem.Descr, GcItem.Act, GcItem.MK6Info, GcItem.Lng" & _
                " FROM GcItem WHERE GcItem.GcID = " & iYGcID.ToString
                If pub_sGrdGcOpt(co_GrdGcOpt_YAct) <> "" Then
                    sSql = sSql & " AND GcItem.Act = ?"
                End If
                sSql = sSql & " ORDER BY GcItem." & pub_sGrdGcOpt(co_GrdGcOpt_YOrder)
            Case 1
                sSql = "SELECT Gc.GcID AS ID, Gc.Ref, Gc.Descr, Gc.Act, Gc.MK6Info, Gc.Lng" & _
                " FROM Gc"
                If pub_sGrdGcOpt(co_GrdGcOpt_YAct) <> "" Then
                    sSql = sSql & " WHERE Gc.Act = ?"
                End If
                sSql = sSql & " ORDER BY Gc." & pub_sGrdGcOpt(co_GrdGcOpt_YOrder)
        End Select
        ' The Act parameter is added only when the YAct option is set, matching the "?"
        ' placeholder added in whichever query was built.
        xGcCmd = New OleDbCommand(sSql, cn)
        If pub_sGrdGcOpt(co_GrdGcOpt_YAct) <> "" Then
            xGcCmd.Parameters.AddWithValue("@Act", pub_sGrdGcOpt(co_GrdGcOpt_YAct))
        End If
        xGcAdt = New OleDbDataAdapter
        xGcAdt.SelectCommand = xGcCmd
        xGcAdt.TableMappings.Add("Table", "GcItem")
        xDs = New DataSet
        xGcAdt.Fill(xDs)
        xGcAdt.Dispose()
        ' With YDflt "Y", slot 0 is taken by a synthetic "DF" entry (ID 0, active) and database
        ' rows shift up by one. For example, 4 database rows give indices 0 to 4, with row 0
        ' stored at index 1.
        If pub_sGrdGcOpt(co_GrdGcOpt_YDflt) = "Y" Then
            ReDim Preserve pub_yGcItem(xDs.Tables(0).Rows.Count)
            pub_yGcItem(0).iGcItemID = 0
            pub_yGcItem(0).sRef = "DF"
            pub_yGcItem(0).sDescr = lngReturnTxt(My.Settings.Lng, 174, cn)
            pub_yGcItem(0).sAct = "1"
            pub_yGcItem(0).sMK6Info = ""
            pub_yGcItem(0).iLng = 0
        Else
            ReDim Preserve pub_yGcItem(xDs.Tables(0).Rows.Count - 1)
        End If
        For iRowCtr = 0 To xDs.Tables(0).Rows.Count - 1
            If pub_sGrdGcOpt(co_GrdGcOpt_YDflt) = "Y" Then
                iTmpRowCtr = iRowCtr + 1
            Else
                iTmpRowCtr = iRowCtr
            End If
            pub_yGcItem(iTmpRowCtr).iGcItemID = xDs.Tables(0).Rows(iRowCtr).Item("ID")
            pub_yGcItem(iTmpRowCtr).sRef = xDs.Tables(0).Rows(iRowCtr).Item("Ref").ToString.Trim
            pub_yGcItem(iTmpRowCtr).sDescr = xDs.Tables(0).Rows(iRowCtr).Item("Descr").ToString.Trim
            pub_yGcItem(iTmpRowCtr).sAct = xDs.Tables(0).Rows(iRowCtr).Item("Act").ToString.Trim
            pub_yGcItem(iTmpRowCtr).sMK6Info = xDs.Tables(0).Rows(iRowCtr).Item("MK6Info").ToString.Trim
            If IsDBNull(xDs.Tables(0).Rows(iRowCtr).Item("Lng")) = True Then
                pub_yGcItem(iTmpRowCtr).iLng = 0
            Else
                pub_yGcItem(iTmpRowCtr).iLng = xDs.Tables(0).Rows(iRowCtr).Item("Lng")
                If pub_yGcItem(iTmpRowCtr).iLng > 0 Then
                    pub_yGcItem(iTmpRowCtr).sDescr = lngReturnTxt(My.Settings.Lng, pub_yGcItem(iTmpRowCtr).iLng, cn)
                End If
            End If
        Next iRowCtr
        '----------------------------------
        'create columns
        '----------------------------------
        ReDim grdGcCol(pub_xGcItemSize + 4)

        ' Columns are laid out as 0 hidden position index, 1 Ref, 2 Descr, 3 to size+3 one per X
        ' item, plus one trailing column. For example, 3 X items give size 2 and 7 columns
        ' (indices 0 to 6).
        For iColCtr = 0 To pub_xGcItemSize + 4
            grdGcCol(iColCtr) = New C1.Win.C1TrueDBGrid.C1DataColumn
            Me.grdGc.Columns.Insert(Me.grdGc.Columns.Count, grdGcCol(iColCtr))
        Next iColCtr


        Me.grdGc.SetDataBinding()

        '-----------------------------------------------------
        'add to combo
        '-----------------------------------------------------
        Me.cboGc.SetDataBinding()
        ' Each combo row is "Ref;Descr", in pub_yGcItem order.
        For iRow2Ctr = 0 To UBound(pub_yGcItem)
            Me.cboGc.AddRow(pub_yGcItem(iRow2Ctr).sRef & ";" & pub_yGcItem(iRow2Ctr).sDescr)
        Next iRow2Ctr
        Me.cboGc.DisplayColumns(0).AutoSize()
        cboGc.Height = Me.Height - Me.cboGc.RowHeight
        ' The drop-down is bound by Ref, so column 1 holds and shows the reference, and
        ' auto-complete works on typed refs.
        Me.grdGc.Columns(1).DropDown = Me.cboGc
        Me.cboGc.ValueMember = "Ref"
        Me.cboGc.DisplayMember = "Ref"
        Me.grdGc.Columns(1).ValueItems.Translate = True
        Me.grdGc.Splits(0).DisplayColumns(1).AutoComplete = True
        Me.grdGc.Splits(0).DisplayColumns(1).Width = 70
        '----------------------------------
        'set headers
        '----------------------------------
        Me.grdGc.Columns(0).Tag = "Ref"
        ' Tags tell the columns apart later: "Ref"/"Descr" for the fixed ones and the X item index
        ' as text for each value column, which the hide logic below uses to read the item's Ref.
        Me.grdGc.Columns(1).Tag = "Descr"
        grdGc.Columns(0).Caption = "Pos"
        Me.grdGc.Columns(1).Caption = pub_sGrdGcOpt(co_GrdGcOpt_Col0Hdr)
        Me.grdGc.Columns(2).Caption = lngReturnTxt(My.Settings.Lng, 213, cn)

        Me.grdGc.Splits(0).DisplayColumns(0).Visible = False
        Me.grdGc.Splits(0).DisplayColumns(2).Locked = True
        Me.grdGc.Splits(0).DisplayColumns(2).AllowFocus = False
        For iRowCtr = 0 To pub_xGcItemSize

            iUCol = iRowCtr + 3
            Me.grdGc.Splits(0).DisplayColumns(iUCol).Visible = True
            Me.grdGc.Columns(iUCol).Caption = pub_xGcItem(iRowCtr).sDescr
            Me.grdGc.Columns(iUCol).Tag = iRowCtr.ToString
        Next iRowCtr
        '----------------------------------------------------------------
        'Show frozen headers
        '----------------------------------------------------------------
        Me.grdGc.InsertHorizontalSplit(1)
        '----------------------------------------------------------------
        'Protect ref and descr depending on addingridflag
        '----------------------------------------------------------------
        If pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid) = "N" Then
            ' When rows may be added in the grid, the Ref column stays editable. Otherwise it is
            ' locked, so rows can only come in through set_grdGc_AddRow.
            Me.grdGc.Splits(0).DisplayColumns(1).Locked = False
        Else
            Me.grdGc.Splits(0).DisplayColumns(1).Locked = True
        End If

        '*********************************************
        'Hide columns
        '*********************************************
        '----------------------------------------------------------------
        'Only show data depending on how many y are selected
        '----------------------------------------------------------------
        '    Split 0 always show ref descr 
        '----------------------------------------------------------------
        '    Split 1 if more than 1 Y selected then show data columns
        '            otherwise show data columns based on selection
        '----------------------------------------------------------------
        For iRowCtr = 0 To 1
            '----------------------------------------------------------------
            'by default hide all
            '----------------------------------------------------------------
            For iColCtr = 0 To Me.grdGc.Columns.Count - 1
                ' Split 0 (the frozen left part) shows only Ref and Descr. Split 1 hides the first
                ' three columns and shows value columns as set by RefToHideOrShowValues.
                If iRowCtr = 0 Then
                    '----------------------------------------------------------------
                    ' split 0 only show ref descr
                    '----------------------------------------------------------------
                    Select Case iColCtr
                        Case 1, 2
                            Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = True
                        Case Else
                            Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = False
                    End Select
                ElseIf iRowCtr = 1 Then
                    Select Case iColCtr
                        Case 0, 1, 2
                            Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = False
                        Case Else
                            ' A list starting with "#" names refs to hide: "#A#C#" hides the A and
                            ' C columns and shows the rest. Any other non-empty list names refs to
                            ' show: "*B*" shows only B. An empty option shows all.
                            If pub_sGrdGcOpt(co_GrdGcOpt_RefToHideOrShowValues) <> "" Then
                                If pub_sGrdGcOpt(co_GrdGcOpt_RefToHideOrShowValues).StartsWith("#") = True Then
                                    If pub_sGrdGcOpt(co_GrdGcOpt_RefToHideOrShowValues).Contains("#" & pub_xGcItem(Me.grdGc.Columns(iColCtr).Tag).sRef & "#") = True Then
                                        Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = False
                                    Else
                                        Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = True
                                    End If
                                Else
                                    If pub_sGrdGcOpt(co_GrdGcOpt_RefToHideOrShowValues).Contains("*" & pub_xGcItem(Me.grdGc.Columns(iColCtr).Tag).sRef & "*") = True Then
                                        Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = True
                                    Else
                                        Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = False
                                    End If
                                End If
                            Else
                                Me.grdGc.Splits(iRowCtr).DisplayColumns(iColCtr).Visible = True
                            End If

                    End Select
                End If
            Next iColCtr
        Next iRowCtr
        '-----------------------------------------------------------------
        'TAB change settings
        '-----------------------------------------------------------------
        grdGc.TabAcrossSplits = True
        ' Tab moves across both splits, so it goes from the Ref/Descr part into the value columns.
        grdGc.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        '-----------------------------------------------------------------
        'NEVER
        '-----------------------------------------------------------------
        Me.grdGc.Splits(0).HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None
        '-----------------------------------------------------------------
        'Exactsize
        '-----------------------------------------------------------------
        Me.grdGc.Splits(0).SplitSizeMode = C1.Win.C1TrueDBGrid.SizeModeEnum.Exact
        ' The left split is sized to exactly the Ref and Descr widths and has no horizontal scroll
        ' bar, so those two columns stay fixed while the value split scrolls.
        Me.grdGc.Splits(0).SplitSize = Me.grdGc.Splits(0).DisplayColumns(1).Width + Me.grdGc.Splits(0).DisplayColumns(2).Width
        '-----------------------------------------------------------------
        'disable record selector for bottom sections
        '-----------------------------------------------------------------
        Me.grdGc.Splits(1).RecordSelectors = False
        ' The trailing column added beyond the X items is kept out of view in the value split by
        ' giving it zero width.
        Me.grdGc.Splits(1).DisplayColumns(Me.grdGc.Columns.Count - 1).Width = 0
        '----------------------------------
        'set column width
        '----------------------------------
        Me.grdGc.Splits(1).DisplayColumns(1).AutoSize()
        ' Columns.Count - 5 equals pub_xGcItemSize, so these loops visit exactly the value
        ' columns, 3 to size+3.
        Me.grdGc.Splits(1).DisplayColumns(1).Width += 10
        Me.grdGc.Splits(1).DisplayColumns(2).AutoSize()
        For iColCtr = 0 To Me.grdGc.Columns.Count - 5
            iUCol = iColCtr + 3
            Me.grdGc.Splits(1).DisplayColumns(iUCol).AutoSize()
            If pub_sGrdGcOpt(co_GrdGcOpt_NorS) = "N" Then
                Me.grdGc.Splits(1).DisplayColumns(iUCol).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                Me.grdGc.Splits(1).DisplayColumns(iUCol).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
            Else
                Me.grdGc.Splits(1).DisplayColumns(iUCol).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
                Me.grdGc.Splits(1).DisplayColumns(iUCol).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
            End If
        Next iColCtr
        ' All value columns get one common width: the widest auto-sized one, but never less than
        ' 20.
        iMaxWidth = 20
        For iColCtr = 0 To Me.grdGc.Columns.Count - 5
            iUCol = iColCtr + 3
            If Me.grdGc.Splits(1).DisplayColumns(iUCol).Width > iMaxWidth Then
                iMaxWidth = Me.grdGc.Splits(1).DisplayColumns(iUCol).Width
            End If
        Next iColCtr
        For iColCtr = 0 To Me.grdGc.Columns.Count - 5
            iUCol = iColCtr + 3
            Me.grdGc.Splits(1).DisplayColumns(iUCol).Width = iMaxWidth
        Next iColCtr

        '----------------------------------
        'add rows
        '----------------------------------
        grdGc.AddRow(";;")
        ' Two empty rows are always added. With YDflt "Y" the first row is prefilled with the
        ' default entry at index 0, and the left split is resized so its description shows fully.
        grdGc.AddRow(";;")
        If pub_sGrdGcOpt(co_GrdGcOpt_YDflt) = "Y" Then
            Me.grdGc(0, 0) = "0"
            Me.grdGc(0, 1) = pub_yGcItem(0).sRef
            Me.grdGc(0, 2) = pub_yGcItem(0).sDescr
            Me.grdGc.Splits(0).DisplayColumns(1).AutoSize()
            Me.grdGc.Splits(0).DisplayColumns(1).Width += 20
            Me.grdGc.Splits(0).DisplayColumns(2).AutoSize()
            Me.grdGc.Splits(0).SplitSize = Me.grdGc.Splits(0).DisplayColumns(1).Width + Me.grdGc.Splits(0).DisplayColumns(2).Width + Me.grdGc.Splits(0).RecordSelectorWidth
        End If
        ' The cursor starts on the Ref cell of the first row.
        Me.grdGc.Row = 0
        Me.grdGc.Col = 1

        '----------------------------------
        'show buttons
        '----------------------------------
        If pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid) = "N" Then
            ' The cut, paste and insert buttons follow the same NoAddInGrid flag as the Ref column
            ' lock.
            Me.cmdCut.Visible = True
            Me.cmdInsAbove.Visible = True
            Me.cmdInsBelow.Visible = True
            Me.cmdPaste.Visible = True

        Else
            Me.cmdCut.Visible = False
            Me.cmdInsAbove.Visible = False
            Me.cmdInsBelow.Visible = False
            Me.cmdPaste.Visible = False
        End If

    End Sub


    Private Sub grdGc_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdGc.BeforeColEdit
        ' The result of the shared grd_BeforeColEdit helper decides whether editing the cell is
        ' cancelled; -1 is passed as its second argument.
        e.Cancel = grd_BeforeColEdit(grdGc, -1)
    End Sub

    Public Sub ucGcSetSize()
        ' Fills the control with the grid, leaving a 10-pixel right margin and a 5-pixel bottom
        ' margin past the grid's position; nothing calls this here, so the host resizes by calling
        ' it.
        Me.grdGc.Width = Me.Width - Me.grdGc.Location.X - 10
        Me.grdGc.Height = Me.Height - Me.grdGc.Location.Y - 5
    End Sub

    ''' <summary>
    ''' Runs when the cursor tries to leave a cell; setting e.Cancel keeps it in place until the
    ''' value passes every check.
    ''' </summary>
    Private Sub grdGc_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles grdGc.BeforeRowColChange
        Dim iRowCtr As Integer
        Dim bMatch As Boolean
        Dim dFrom As Double
        Dim dTo As Double

        ' Only the Ref column gets lookup checks; numeric checks on value columns follow after
        ' this Select.
        Select Case grdGc.Col
            Case 1
                ' Refs are upper-cased before comparison, so "ab" is checked and stored as "AB";
                ' comparisons against pub_yGcItem are exact, so Y refs are expected in upper case.
                Me.grdGc.Columns(1).Value = UCase(Me.grdGc.Columns(1).Value.ToString)
                If Me.grdGc.Columns(1).Value.ToString <> "" Then
                    '-------------------------------------------------
                    'check for duplicates
                    '-------------------------------------------------
                    For iRowCtr = 0 To Me.grdGc.RowCount - 1
                        ' The current row is skipped so a row does not clash with itself. The loop
                        ' continues after a hit, so each other row holding the same ref triggers
                        ' the message.
                        If Me.grdGc.Columns(1).Value = Me.grdGc(iRowCtr, 1).ToString And iRowCtr <> Me.grdGc.Row Then
                            MsgBox(sTxt_257_Reference_already_exists + ": " + Me.grdGc.Columns(1).Value, MsgBoxStyle.Critical, sTxt_8_Error)
                            e.Cancel = True
                        End If
                    Next iRowCtr
                    '-------------------------------------------------
                    'check if exists 
                    '-------------------------------------------------
                    bMatch = False
                    ' A ref must exist among the configured Y items; with YDflt "Y" this includes
                    ' "DF".
                    For iRowCtr = 0 To UBound(pub_yGcItem)
                        If Me.grdGc.Columns(1).Value = pub_yGcItem(iRowCtr).sRef Then
                            bMatch = True
                            Exit For
                        End If
                    Next iRowCtr

                    If bMatch = False Then
                        MsgBox(sTxt_264_Reference_does_not_exist + ": " + Me.grdGc.Columns(1).Value, MsgBoxStyle.Critical, sTxt_8_Error)
                        e.Cancel = True
                    End If

                Else
                    ' Clearing the ref resets the hidden position to 0 and empties the
                    ' description.
                    Me.grdGc.Columns(0).Value = 0
                    Me.grdGc.Columns(2).Value = ""
                End If

                ' On success the hidden column 0 stores the Y item's index. Descr and the left
                ' split widths are updated only when the text differs, so re-confirming an
                ' unchanged ref does no resizing.
                If e.Cancel = False Then
                    For iRowCtr = 0 To UBound(pub_yGcItem)
                        If pub_yGcItem(iRowCtr).sRef = Me.grdGc.Columns(1).Value Then
                            Me.grdGc.Columns(0).Value = iRowCtr
                            If Not Me.grdGc.Columns(2).Value <> pub_yGcItem(iRowCtr).sDescr Then
                                Exit For
                            End If
                            Me.grdGc.Columns(2).Value = pub_yGcItem(iRowCtr).sDescr
                            Me.grdGc.Splits(0).DisplayColumns(1).AutoSize()
                            Me.grdGc.Splits(0).DisplayColumns(1).Width = Me.grdGc.Splits(0).DisplayColumns(1).Width + 20
                            Me.grdGc.Splits(0).DisplayColumns(2).AutoSize()
                            Me.grdGc.Splits(0).SplitSize = Me.grdGc.Splits(0).DisplayColumns(1).Width + Me.grdGc.Splits(0).DisplayColumns(2).Width + Me.grdGc.Splits(0).RecordSelectorWidth
                            Exit For
                        End If
                    Next iRowCtr
                End If
            Case Else


        End Select

        ' Numeric checks run only when NorS is "N"; in any other mode value cells take free text.
        If pub_sGrdGcOpt(co_GrdGcOpt_NorS) = "N" Then
            ' CDbl both checks the entry and rewrites it in normalized form, for example "007"
            ' becomes "7"; text that does not convert cancels the move.
            If Me.grdGc.Col >= 3 And Me.grdGc.Columns(Me.grdGc.Col).Value.ToString <> "" Then
                Try
                    Me.grdGc.Columns(Me.grdGc.Col).Value = CDbl(Me.grdGc.Columns(Me.grdGc.Col).Value.ToString).ToString
                Catch
                    MsgBox(sTxt_210_Value_must_be_a_number, MsgBoxStyle.Critical, sTxt_8_Error)
                    e.Cancel = True
                End Try
            End If


            ' A caption starting with "<" compares the cell with the next column and one starting
            ' with ">" compares it with the previous column; "<=" and ">=" allow equality. The
            ' check is skipped while the neighbour is empty, and a neighbour that does not convert
            ' counts as 0.
            If e.Cancel = False And Me.grdGc.Columns(Me.grdGc.Col).Value.ToString <> "" Then
                '----------------------------------
                'Check less than and greater than
                'if the column has < then the value
                '----------------------------------
                If Me.grdGc.Columns(Me.grdGc.Col).Caption.StartsWith("<") = True Then
                    ' For example, with caption "<=" and a value of 5 while the next column holds
                    ' 3, 5 > 3 shows the message and cancels.
                    If Me.grdGc.Columns(Me.grdGc.Col + 1).Value.ToString <> "" Then
                        dFrom = Me.grdGc.Columns(Me.grdGc.Col).Value
                        Try
                            dTo = Me.grdGc.Columns(Me.grdGc.Col + 1).Value.ToString
                        Catch
                            dTo = 0
                        End Try

                        If Me.grdGc.Columns(Me.grdGc.Col).Caption.StartsWith("<=") = True Then
                            If dFrom > dTo Then
                                MsgBox(sTxt_287_Value_must_be_smaller_or_equal_to_the_next_column, MsgBoxStyle.Critical, sTxt_8_Error)
                                e.Cancel = True
                            End If
                        Else
                            If dFrom >= dTo Then
                                MsgBox(sTxt_288_Value_must_be_smaller_than_next_column, MsgBoxStyle.Critical, sTxt_8_Error)
                                e.Cancel = True
                            End If
                        End If
                    End If
                ElseIf Me.grdGc.Columns(Me.grdGc.Col).Caption.StartsWith(">") = True Then
                    ' For example, with caption ">" and a value of 4 while the previous column
                    ' holds 4, 4 <= 4 shows the message and cancels.
                    If Me.grdGc.Columns(Me.grdGc.Col - 1).Value.ToString <> "" Then
                        dTo = Me.grdGc.Columns(Me.grdGc.Col).Value
                        Try
                            dFrom = Me.grdGc.Columns(Me.grdGc.Col - 1).Value.ToString
                        Catch
                            dFrom = 0
                        End Try
                        If Me.grdGc.Columns(Me.grdGc.Col).Caption.StartsWith(">=") = True Then
                            If dTo < dFrom Then
                                MsgBox(sTxt_289_Value_must_be_larger_or_equal_to_the_next_column, MsgBoxStyle.Critical, sTxt_8_Error)
                                e.Cancel = True
                            End If
                        Else
                            If dTo <= dFrom Then
                                MsgBox(sTxt_290_Value_must_be_larger_than_next_column, MsgBoxStyle.Critical, sTxt_8_Error)
                                e.Cancel = True
                            End If
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub grdGc_ComboSelect(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles grdGc.ComboSelect
        ' Sends Enter after a drop-down pick so the chosen ref is committed at once, which in turn
        ' runs the BeforeRowColChange checks.
        System.Windows.Forms.SendKeys.Send(Chr(13))
    End Sub

    Private Sub grdGc_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdGc.RowColChange
        ' The guard skips the shared handler until configuration has sized the options array,
        ' because events can fire before that.
        If UBound(pub_sGrdGcOpt) > 0 Then
            grd_RowColChange(grdGc, -1, pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid))
        End If
    End Sub

    Private Sub cmdInsAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsAbove.Click
        grd_InsAbove(grdGc)
    End Sub

    Private Sub cmdInsBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsBelow.Click
        grd_InsBelow(grdGc)
    End Sub

    Private Sub InsertRows(ByVal bAbove As Boolean, ByVal iNumInsert As Integer)
        ' Passes straight to the shared grd_InsertRows on this grid.
        grd_InsertRows(grdGc, bAbove, iNumInsert)
    End Sub

    Private Sub cmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCut.Click
        Dim bx As Boolean
        ' The cut rows go into pub_sCutArray, where cmdPaste_Click picks them up; the Boolean
        ' result is stored but not used.
        bx = grd_Cut(grdGc, pub_sCutArray)
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        grd_Paste(grdGc, pub_sCutArray)
    End Sub

    Public Function get_grdGc_RowCount() As Integer
        ' Row count comes from the shared get_RowCount helper rather than from grdGc.RowCount
        ' directly.
        get_grdGc_RowCount = get_RowCount(grdGc)
    End Function

    ''' <summary>
    ''' sRefOrID is matched to a Y item by Ref when YSel is "Ref", otherwise by GcItemID. sRow holds
    ''' "xkey;value" pairs with keys matched the same way per XSel. An unknown Y leaves the grid
    ''' unchanged.
    ''' </summary>
    Public Sub set_grdGc_AddRow(ByVal iRow As Integer, ByVal sRefOrID As String, ByVal sRow As String)
        Dim bMatch As Boolean
        Dim iColCtr As Integer
        Dim iRowCtr As Integer
        Dim sRowTmp As String
        sRowTmp = ""
        bMatch = False
        Dim pRow() As String
        pRow = Split(sRow, ";")
        For iRowCtr = 0 To UBound(pub_yGcItem)
            If pub_sGrdGcOpt(co_GrdGcOpt_YSel) = "Ref" Then
                If pub_yGcItem(iRowCtr).sRef = sRefOrID Then
                    bMatch = True
                    Exit For
                End If
            Else
                If pub_yGcItem(iRowCtr).iGcItemID.ToString = sRefOrID Then
                    bMatch = True
                    Exit For
                End If
            End If
        Next iRowCtr
        If bMatch = True Then
            ' The loop counter still holds the matched Y index here, and it becomes the hidden
            ' position value before it is reused below.
            sRowTmp = iRowCtr.ToString & ";" & pub_yGcItem(iRowCtr).sRef & ";" & pub_yGcItem(iRowCtr).sDescr
            ' Values are placed in X column order, whatever the order of pairs in sRow. For
            ' example, X refs A,B,C and sRow "B;5;A;2" build "idx;ref;descr;2;5;", leaving C
            ' empty.
            For iColCtr = 0 To pub_xGcItemSize
                bMatch = False
                For iRowCtr = 0 To UBound(pRow) Step 2
                    If pub_sGrdGcOpt(co_GrdGcOpt_XSel) = "Ref" Then
                        If pRow(iRowCtr) = pub_xGcItem(iColCtr).sRef Then
                            bMatch = True
                            Exit For
                        End If
                    Else
                        If pRow(iRowCtr) = pub_xGcItem(iColCtr).iGcItemID.ToString() Then
                            bMatch = True
                            Exit For
                        End If
                    End If
                Next iRowCtr
                If bMatch = True Then
                    sRowTmp = sRowTmp & ";" & pRow(iRowCtr + 1).ToString
                Else
                    sRowTmp = sRowTmp & ";"
                End If
            Next iColCtr
            grdGc.AddRow(sRowTmp)
        End If
    End Sub

    Public Sub grdGc_Clear()
        ' Row clearing is left to the shared grd_Clear, which also receives the NoAddInGrid
        ' option.
        grd_Clear(grdGc, pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid))
    End Sub

    Public Sub grdGc_TidyAfterAdd()
        ' Passes the grid and the NoAddInGrid option to the shared grd_TidyAfterAdd, with -1 as
        ' its second argument.
        grd_TidyAfterAdd(grdGc, -1, pub_sGrdGcOpt(co_GrdGcOpt_NoAddInGrid))
    End Sub

    ''' <summary>
    ''' sYRef may list several refs separated by ";", tried in order. For each grid row whose Ref
    ''' matches, the value in the column of the X item with Ref sXRef is read. The result is "" when
    ''' nothing matches.
    ''' </summary>
    Public Function grdGc_get_Single_Value(ByVal bRequired As Boolean, ByVal sYRef As String, ByVal sXRef As String) As String
        Dim bMatch As Boolean
        Dim iRowCtr As Integer
        Dim iColCtr As Integer
        Dim iTmpRowCtr As Integer
        Dim sTmp As String
        bMatch = False
        '---------------------------------------------------
        'This function is only suitable for individual Gc
        'Because x col will have many values
        'This is suitable for xRef and yRef and controls 
        'with single value
        '---------------------------------------------------
        Dim pTmp() As String
        pTmp = Split(sYRef, ";")
        grdGc_get_Single_Value = ""
        For iRowCtr = 0 To UBound(pTmp)
            For iTmpRowCtr = 0 To Me.grdGc.RowCount - 1
                If Me.grdGc(iTmpRowCtr, 1).ToString = pTmp(iRowCtr) Then
                    For iColCtr = 0 To pub_xGcItemSize
                        If pub_xGcItem(iColCtr).sRef = sXRef Then
                            sTmp = Me.grdGc(iTmpRowCtr, iColCtr + 3).ToString
                            grdGc_get_Single_Value = sTmp
                            ' When bRequired is set, "" and "0" do not end the search, so a later
                            ' row or ref with a real value wins. If none has one, the last value
                            ' read is returned.
                            If bRequired = True Then
                                Select Case sTmp
                                    Case ""
                                    Case "0"
                                    Case Else
                                        bMatch = True
                                        Exit For
                                End Select
                            Else
                                bMatch = True
                                Exit For
                            End If
                        End If
                    Next iColCtr
                End If
                ' Exit For above leaves only the column loop; this check ends the whole search
                ' after the row that produced the match.
                If bMatch = True Then
                    Exit Function
                End If
            Next iTmpRowCtr
        Next iRowCtr
    End Function

    Public Function grdGc_get_Single_RowRef(ByVal iRow As Integer) As String
        grdGc_get_Single_RowRef = ""
        ' The hidden column 0 index selects the Y item, and its Ref or ID is returned per YSel. A
        ' row past the end returns "".
        If iRow <= Me.grdGc.RowCount - 1 Then
            If pub_sGrdGcOpt(co_GrdGcOpt_YSel) = "Ref" Then
                grdGc_get_Single_RowRef = pub_yGcItem(Me.grdGc(iRow, 0)).sRef
            Else
                grdGc_get_Single_RowRef = CStr(pub_yGcItem(Me.grdGc(iRow, 0)).iGcItemID)
            End If
        End If
    End Function

    ''' <summary>
    ''' A non-empty sXRef picks the first row whose column 1 equals it, otherwise iRow is used. The
    ''' output is "xkey;value" pairs in X column order, the same layout set_grdGc_AddRow reads.
    ''' </summary>
    Public Function grdGc_get_Single_Row(ByVal bIncludeEmpty As Boolean, ByVal sXRef As String, ByVal iRow As Integer) As String
        Dim iRowCtr As Integer
        Dim iColCtr As Integer
        Dim sRowTmp As String
        Dim bIncl As Boolean
        Dim iActualRow As Integer
        sRowTmp = ""

        iActualRow = -1
        If sXRef <> "" Then
            For iRowCtr = 0 To Me.grdGc.RowCount - 1
                If Me.grdGc(iRowCtr, 1).ToString = sXRef Then
                    iActualRow = iRowCtr
                    Exit For
                End If

            Next iRowCtr
        Else
            iActualRow = iRow
        End If
        If iActualRow <> -1 Then
            For iColCtr = 0 To pub_xGcItemSize
                bIncl = True
                ' Unless bIncludeEmpty is set, empty cells are dropped, and in numeric mode "0"
                ' cells are dropped too. For example, X items A and B holding "2" and "" give
                ' "A;2".
                If bIncludeEmpty = False Then
                    If pub_sGrdGcOpt(co_GrdGcOpt_NorS) = "N" Then
                        If Me.grdGc(iActualRow, iColCtr + 3).ToString = "" Or Me.grdGc(iActualRow, iColCtr + 3).ToString = "0" Then
                            bIncl = False
                        End If
                    Else
                        If Me.grdGc(iActualRow, iColCtr + 3).ToString = "" Then
                            bIncl = False
                        End If
                    End If
                End If
                If bIncl = True Then
                    If sRowTmp <> "" Then
                        sRowTmp = sRowTmp & ";"
                    End If
                    If pub_sGrdGcOpt(co_GrdGcOpt_XSel) = "Ref" Then
                        sRowTmp = sRowTmp & pub_xGcItem(iColCtr).sRef
                    Else
                        sRowTmp = sRowTmp & pub_xGcItem(iColCtr).iGcItemID.ToString
                    End If
                    sRowTmp = sRowTmp & ";"
                    ' In numeric mode an empty cell is written as "0", so with bIncludeEmpty the
                    ' example above gives "A;2;B;0".
                    If pub_sGrdGcOpt(co_GrdGcOpt_NorS) = "N" And Me.grdGc(iActualRow, iColCtr + 3).ToString = "" Then
                        sRowTmp = sRowTmp & "0"
                    Else
                        sRowTmp = sRowTmp & Me.grdGc(iActualRow, iColCtr + 3).ToString.Trim
                    End If
                End If
            Next iColCtr
        End If
        grdGc_get_Single_Row = sRowTmp
    End Function

    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    'get yrefs used in this grid in semi colon separated string
    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    Public Function grdGc_get_YRefs() As String
        Dim iRowCtr As Integer
        grdGc_get_YRefs = ""

        ' Rows with an empty Ref, such as the blank rows added at configuration, are left out;
        ' refs appear in grid row order.
        For iRowCtr = 0 To Me.grdGc.RowCount - 1
            If Me.grdGc(iRowCtr, 1).ToString <> "" Then
                If grdGc_get_YRefs <> "" Then
                    grdGc_get_YRefs = grdGc_get_YRefs & ";"
                End If
                grdGc_get_YRefs = grdGc_get_YRefs & Me.grdGc(iRowCtr, 1).ToString
            End If
        Next iRowCtr
    End Function


    Private Sub ucGrdGc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
End Class
