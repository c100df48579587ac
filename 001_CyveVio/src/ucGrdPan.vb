Option Strict Off
Option Explicit On

Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The grid has two splits: split 0 holds the locked Ref and Descr, and split 1 the editable
''' columns. Cells hold display values, which are descriptions except for gauge and top-stitch,
''' which hold the Ref. grdPan_GetLine turns them back into Ids for saving.
''' </summary>
Public Class ucGrdPan

#Region " Global Declarations "
    Public pub_sCutArray(,) As String = New String(0, 9) {}
    Public pub_ValidPan() As struc_GcItem = New struc_GcItem(0) {}
    Public pub_ValidPanStart() As struc_GcItem = New struc_GcItem(0) {}
    Public pub_ValidRoute() As struc_GcItem = New struc_GcItem(0) {}
    Public pub_ValidGa() As struc_GcItem = New struc_GcItem(0) {}
    Public pub_ValidFb() As struc_FbBasic = New struc_FbBasic(0) {}
    Private pub_cn As System.Data.OleDb.OleDbConnection
    Private pub_iFbId_Main As Integer
    Private pub_GcGrpItemFb() As struc_GcGrpItem
    Public pub_sEdit_Question As String = ""
    ''' <summary>
    ''' These indices match the field order in grdPan_AddRow and grdPan_AddBlankRow, and several
    ''' routines use the literal numbers. Changing one means changing those too.
    ''' </summary>
    Const co_grdPan_Id As Integer = 0
    Const co_grdPan_Ref As Integer = 1
    Const co_grdPan_Descr As Integer = 2
    Const co_grdPan_Split As Integer = 3
    Const co_grdPan_Needs As Integer = 4
    Const co_grdPan_Identical As Integer = 5
    Const co_grdPan_PanStart As Integer = 6
    Const co_grdPan_Route As Integer = 7
    Const co_grdPan_Gauge As Integer = 8
    Const co_grdPan_FbRef As Integer = 9
    Const co_grdPan_FbDescrOver As Integer = 10
    Const co_grdPan_FbDescr As Integer = 11
    Const co_grdPan_FbStLenOver As Integer = 12
    Const co_grdPan_FbStLenDescr As Integer = 13
    Const co_grdPan_EmptyLastColumn As Integer = 14
#End Region

#Region " Configuration of the grid "

    ' Procedure to load the form
    Public Sub grdPan_Configure(ByVal iPanId As Integer, ByVal sFbDvn As String, ByVal iFbId As Integer, ByRef pcn As System.Data.OleDb.OleDbConnection, Optional ByRef sLng As String = "GBR")
        'Start Warning area
        '   Variables used by configure that will be overwritten when adding a new record
        'End Warning area

        ' Load the language if neeed
        If My.Settings.Lng = "" Or My.Settings.Lng <> sLng Then My.Settings.Lng = sLng

        ' Declare Variables
        Dim i As Integer, iRowNo As Integer
        Dim grdPanC1DataColumn(co_grdPan_EmptyLastColumn) As C1DataColumn
        Dim sSelectCommand As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim sPanRef As String = ""
        Dim sLine As String = ""

        ' Configuring all the local variables

        pub_sCutArray = New String(0, 9) {}
        pub_ValidPan = New struc_GcItem(0) {}
        pub_ValidPanStart = New struc_GcItem(0) {}
        pub_ValidRoute = New struc_GcItem(0) {}
        pub_ValidGa = New struc_GcItem(0) {}
        pub_ValidFb = New struc_FbBasic(0) {}
        pub_sEdit_Question = ""
        ' The caller's connection is kept for lookups and messages; nothing in this class closes
        ' it.
        pub_cn = pcn
        pub_iFbId_Main = iFbId

        ' These default FB group items are used by Fb_sStLen when a top-stitch ref is chosen.
        struc_GcGrpItem_Default_Load("FB", pub_GcGrpItemFb, pcn)

        ' Configuring the columns
        ReDim grdPanC1DataColumn(co_grdPan_EmptyLastColumn)
        ' Columns are appended in index order, so column i is constant i. Each call adds another
        ' 15 columns, so configure a control only once.
        For i = 0 To UBound(grdPanC1DataColumn)
            grdPanC1DataColumn(i) = New C1.Win.C1TrueDBGrid.C1DataColumn
            grdPan.Columns.Insert(grdPan.Columns.Count, grdPanC1DataColumn(i))
            grdPan.Splits(0).DisplayColumns(i).Visible = True
        Next i

        grdPan.SetDataBinding()

        ' Loading the valid panel code array
        ' The array is loaded as Descr;Ref etc;... So that it can be sorted by description not Ref
        ' But the first item is Ref; so that the first item can be treated as sSortCol; etc;..
        struc_GcItem_Load("SYS_PAN;;Ref", pub_ValidPan, pcn)

        ' Initialising the drop down combos
        '  cboIdTo
        cboIdto.SetDataBinding()
        ' Identical cells store the description; grdPan_GetLine and grdPan_Get_sIdentical resolve
        ' it by sDescr. The list itself is filled by cboIdTo_ReLoad.
        cboIdto.ValueMember = cboIdto.Columns(1).Caption
        cboIdto.DisplayMember = cboIdto.Columns(1).Caption

        '  cboPanStart
        cboPanStart.SetDataBinding()

        struc_GcItem_Load("SYS_PAN_START;;Ref", pub_ValidPanStart, pub_cn)

        For i = 0 To UBound(pub_ValidPanStart)
            cboPanStart.AddRow(pub_ValidPanStart(i).sRef & ";" & pub_ValidPanStart(i).sDescr)
        Next
        ' The value is column 1, the description; grdPan_GetLine maps it back to the sRef.
        cboPanStart.ValueMember = cboPanStart.Columns(1).Caption
        cboPanStart.DisplayMember = cboPanStart.Columns(1).Caption
        ' The height is one row more than the item count: 5 items give 6 rows.
        cboPanStart.Height = cboPanStart.RowHeight * (cboPanStart.RowCount + 1)

        '  cboRoute
        cboRoute.SetDataBinding()

        struc_GcItem_Load("SYS_PAN_ROUTE;;Ref", pub_ValidRoute, pub_cn)

        For i = 0 To UBound(pub_ValidRoute)
            cboRoute.AddRow(pub_ValidRoute(i).sRef & ";" & pub_ValidRoute(i).sDescr)
        Next
        ' Route cells store the description; the Id is looked up on save.
        cboRoute.ValueMember = cboRoute.Columns(1).Caption
        cboRoute.DisplayMember = cboRoute.Columns(1).Caption
        cboRoute.Height = cboRoute.RowHeight * (cboRoute.RowCount + 1)

        '  cboGa
        cboGa.SetDataBinding()

        struc_GcItem_Load("SITE_GEN_GA;;Ref", pub_ValidGa, pub_cn)

        For i = 0 To UBound(pub_ValidGa)
            cboGa.AddRow(pub_ValidGa(i).sRef & ";" & pub_ValidGa(i).sDescr)
        Next
        ' Gauge uses column 0, the Ref, unlike the start and route dropdowns.
        cboGa.ValueMember = cboGa.Columns(0).Caption
        cboGa.DisplayMember = cboGa.Columns(0).Caption
        cboGa.Height = cboGa.RowHeight * (cboGa.RowCount + 1)

        ' cboFbOver
        cboFbOver.SetDataBinding()

        ' Load the Fb so that a lookup can occur for TopStitchValid and only Fb's of the correct
        ' Device will be checked against

        sSelectCommand = "SELECT Fb.FbID, Fb.Ref, Fb.Act, Fb.Descr FROM Fb WHERE Fb.Dvn = ?"
        sSelectCommand = sSelectCommand & " ORDER BY Fb.Ref"
        cmd = New OleDb.OleDbCommand(sSelectCommand, pub_cn)
        ' Only the top-stitches of this device are loaded. A null device is sent as "".
        cmd.Parameters.AddWithValue("@Dvn", If(sFbDvn, ""))

        ' Create the DataAdapter
        da.SelectCommand = cmd
        da.TableMappings.Add("Table", "Fb")

        ' Create and Fill the DataSet
        ds = New DataSet
        ' Fill opens and closes the connection itself if it is closed.
        da.Fill(ds)

        ' Release the adapter
        da.Dispose()

        ' Resize and then load the array
        ReDim Preserve pub_ValidFb(ds.Tables(0).Rows.Count() - 1)

        ' With no matching rows pub_ValidFb is empty, and every top-stitch ref is rejected.
        For i = 0 To ds.Tables(0).Rows.Count - 1
            pub_ValidFb(i).iFbID = CInt(ds.Tables(0).Rows(i).Item("FbId"))
            pub_ValidFb(i).sRef = ds.Tables(0).Rows(i).Item("Ref").ToString.Trim
            pub_ValidFb(i).sAct = ds.Tables(0).Rows(i).Item("Act").ToString.Trim
            pub_ValidFb(i).sDescr = ds.Tables(0).Rows(i).Item("Descr").ToString.Trim

            ' Rows are Ref;Descr and the value is column 0, so top-stitch cells hold the Ref.
            cboFbOver.AddRow(pub_ValidFb(i).sRef & ";" & ds.Tables(0).Rows(i).Item("Descr").ToString.Trim)
        Next

        cboFbOver.ValueMember = cboFbOver.Columns(0).Caption
        cboFbOver.DisplayMember = cboFbOver.Columns(0).Caption
        ' Uses the value 11 as a fixed row count, so the height does not follow the list length.
        cboFbOver.Height = cboFbOver.RowHeight * co_grdPan_FbDescr    ' number of lines to drop down

        ' Configure the grid
        grd_AddStandardSplit(grdPan)

        ' Set the Caption, Width and Visibility for grdPan columns
        ' Id
        grdPan.Columns(co_grdPan_Id).Caption = "Id"
        ' Ref
        grdPan.Columns(co_grdPan_Ref).Caption = lngReturnTxt(My.Settings.Lng, 454, pcn)
        ' Need to lock the panel ref column so that when the diagram is hit it flags an error and calls
        ' the diagram with the Id of the Panel.
        grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).Locked = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).AllowFocus = False
        ' Widths set here are recalculated later by grdPan_ColResize.
        grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).Width = 70
        ' Descr
        grdPan.Columns(co_grdPan_Descr).Caption = lngReturnTxt(My.Settings.Lng, 213, pcn)
        ' Need to lock the description column so that it is not editable
        grdPan.Splits(0).DisplayColumns(co_grdPan_Descr).Locked = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Descr).AllowFocus = False
        ' Split
        grdPan.Columns(co_grdPan_Split).Caption = lngReturnTxt(My.Settings.Lng, 108, pcn)
        grdPan.Columns(co_grdPan_Split).ValueItems.Presentation = PresentationEnum.CheckBox
        ' Split 1 comes from grd_AddStandardSplit, so these settings must follow that call.
        grdPan.Splits(1).DisplayColumns(co_grdPan_Split).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_Split).Style.HorizontalAlignment = AlignHorzEnum.Center
        grdPan.Splits(1).DisplayColumns(co_grdPan_Split).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
        ' Needs
        grdPan.Columns(co_grdPan_Needs).Caption = lngReturnTxt(My.Settings.Lng, 455, pcn)
        grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).Style.HorizontalAlignment = AlignHorzEnum.Center
        grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
        ' Identical
        grdPan.Columns(co_grdPan_Identical).Caption = lngReturnTxt(My.Settings.Lng, 456, pcn)
        grdPan.Columns(co_grdPan_Identical).DropDown = cboIdto
        grdPan.Columns(co_grdPan_Identical).ValueItems.Translate = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Identical).AutoComplete = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Identical).Width = 70
        ' PanStart
        grdPan.Columns(co_grdPan_PanStart).Caption = lngReturnTxt(My.Settings.Lng, 457, pcn)
        grdPan.Columns(co_grdPan_PanStart).DropDown = cboPanStart
        grdPan.Columns(co_grdPan_PanStart).ValueItems.Translate = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_PanStart).AutoComplete = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_PanStart).Width = 70
        ' Route
        grdPan.Columns(co_grdPan_Route).Caption = lngReturnTxt(My.Settings.Lng, 458, pcn)
        grdPan.Columns(co_grdPan_Route).DropDown = cboRoute
        grdPan.Columns(co_grdPan_Route).ValueItems.Translate = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Route).AutoComplete = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Route).Width = 70
        ' Gauge
        grdPan.Columns(co_grdPan_Gauge).Caption = lngReturnTxt(My.Settings.Lng, 242, pcn)
        grdPan.Columns(co_grdPan_Gauge).DropDown = cboGa
        grdPan.Columns(co_grdPan_Gauge).ValueItems.Translate = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Gauge).AutoComplete = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_Gauge).Width = 70
        ' TopStitchRef
        grdPan.Columns(co_grdPan_FbRef).Caption = lngReturnTxt(My.Settings.Lng, 27, pcn)
        grdPan.Columns(co_grdPan_FbRef).DropDown = cboFbOver
        grdPan.Columns(co_grdPan_FbRef).ValueItems.Translate = True
        grdPan.Splits(0).DisplayColumns(co_grdPan_FbRef).AutoComplete = True
        ' TopStitchOver
        grdPan.Columns(co_grdPan_FbDescrOver).Caption = lngReturnTxt(My.Settings.Lng, 459, pcn)
        grdPan.Columns(co_grdPan_FbDescrOver).ValueItems.Presentation = PresentationEnum.CheckBox
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbDescrOver).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbDescrOver).Style.HorizontalAlignment = AlignHorzEnum.Center
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbDescrOver).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
        ' TopStitchDescr
        grdPan.Columns(co_grdPan_FbDescr).Caption = lngReturnTxt(My.Settings.Lng, 213, pcn)
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbDescr).AutoSize()
        ' TopStitchStLenOver
        grdPan.Columns(co_grdPan_FbStLenOver).Caption = lngReturnTxt(My.Settings.Lng, 459, pcn)
        grdPan.Columns(co_grdPan_FbStLenOver).ValueItems.Presentation = PresentationEnum.CheckBox
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbStLenOver).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbStLenOver).Style.HorizontalAlignment = AlignHorzEnum.Center
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbStLenOver).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
        ' TopStitchStLenDescr
        grdPan.Columns(co_grdPan_FbStLenDescr).Caption = lngReturnTxt(My.Settings.Lng, 429, pcn)
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbStLenDescr).AutoSize()
        ' This Hides the last column so that the End Col area for headings is not there
        grdPan.Splits(1).DisplayColumns(co_grdPan_EmptyLastColumn).Width = 0

        ' Load the Panel Array for grdpan
        iRowNo = iPanId
        sPanRef = ""
        sLine = ""

        GcItemTran(0, "", iRowNo, sPanRef, sLine, pub_cn)

        If iRowNo <> 0 Then            ' So no errors reported in GcItemTran
            Dim cut() As String = Nothing

            ' Split all the Pan details up
            cut = Split(sLine, ";")

            ' sLine holds Ref;NumPan;Y-or-N triples and must contain whole triples, or cut(i + 2)
            ' runs past the end.
            For i = 0 To UBound(cut) Step 3
                ' The row is added first and filled at RowCount - 1. A Ref not in pub_ValidPan
                ' still adds a row with Needs and Split, but with no Id, Ref or description. The
                ' inner loop reuses iRowNo.
                grdPan_AddBlankRow()

                ' Check that the panel is in the valid list
                For iRowNo = 0 To UBound(pub_ValidPan)
                    If pub_ValidPan(iRowNo).sRef = cut(i) Then
                        ' Add the panel
                        grdPan.Item(grdPan.RowCount - 1, co_grdPan_Id) = pub_ValidPan(iRowNo).iGcItemID
                        grdPan.Item(grdPan.RowCount - 1, co_grdPan_Ref) = pub_ValidPan(iRowNo).sRef
                        grdPan.Item(grdPan.RowCount - 1, co_grdPan_Descr) = pub_ValidPan(iRowNo).sDescr
                        Exit For
                    End If
                Next
                grdPan.Item(grdPan.RowCount - 1, co_grdPan_Needs) = cut(i + 1)

                If cut(i + 2) = "Y" Then
                    grdPan.Item(grdPan.RowCount - 1, co_grdPan_Split) = 1
                Else
                    grdPan.Item(grdPan.RowCount - 1, co_grdPan_Split) = 0
                End If
            Next
            cboIdTo_ReLoad()
        End If

        ' Now reset the columns widths so that the grid looks neater
        grdPan_ColResize()

    End Sub

    ''' <summary>
    ''' Appends the stored panels of iId and sGrmCmp in PanNum order. It returns the number of
    ''' database rows, which can exceed the rows added when a PanID is not in pub_ValidPan.
    ''' grdPan_Configure must run first to fill the lookup arrays. A non-empty sEdit_Question makes
    ''' the rows italic and is asked before the first edit.
    ''' </summary>
    Public Function grdPan_iLoad(ByVal iId As Integer, ByVal sGrmCmp As String, ByVal sEdit_Question As String, ByRef cn As OleDb.OleDbConnection) As Integer

        ' Loads the panels into pub_grdPan
        Dim cmd As OleDb.OleDbCommand
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim iCount, i As Integer
        Dim sLine, sSqlCommand As String

        pub_sEdit_Question = sEdit_Question
        ' Only GrmCmp is a parameter; iId is an Integer and is written into the text.
        sSqlCommand = "SELECT * FROM PanRef WHERE PanRef.ScKsID = " & iId.ToString & " AND PanRef.GrmCmp = ? ORDER BY PanRef.PanNum"
        cmd = New OleDb.OleDbCommand(sSqlCommand, cn)
        cmd.Parameters.AddWithValue("@GrmCmp", If(sGrmCmp, ""))

        ' Create the DataAdapter
        da.SelectCommand = cmd
        da.TableMappings.Add("Table", "PanRef")

        ' Create and Fill the DataSet
        ds = New DataSet
        da.Fill(ds)

        ' Release the adapter
        da.Dispose()

        sLine = ""
        iCount = ds.Tables(0).Rows.Count

        ' Now load all into the grid
        For i = 0 To ds.Tables(0).Rows.Count - 1
            With ds.Tables(0).Rows(i)
                ' Line: PanID;Split;NumPan;EquPanID;PanStart;RouteID;GaID;FbID;FbDescr;FbStLenDescr
                sLine = .Item("PanID").ToString & ";" & .Item("Split").ToString.Trim _
                        & ";" & .Item("NumPan").ToString.Trim & ";" & .Item("EquPanID").ToString _
                        & ";" & .Item("PanStart").ToString.Trim & ";" & .Item("RouteID").ToString _
                        & ";" & .Item("GaID").ToString & ";" & .Item("FbID").ToString _
                        & ";" & .Item("FbDescr").ToString.Trim & ";" & .Item("FbStLenDescr").ToString.Trim

                grdPan_AddRow(sLine, cn)
            End With
        Next

        ' Reload the cboIdTo so that it contains the current value combination
        cboIdTo_ReLoad()

        Return iCount

    End Function

    ''' <summary>
    ''' Replaces the stored panel list. Every PanRef row for iId and sGrmCmp is deleted, then one
    ''' row is inserted for each grid row that has a panel Id. grdPan_iLoad reads them back in
    ''' PanNum order, so the grid order is kept.
    ''' </summary>
    Public Sub grdPan_Save(ByVal iId As Integer, ByVal sGrmCmp As String, ByRef cn As OleDb.OleDbConnection)
        ' Only write to the database the Unique values entered
        Dim cmd As OleDb.OleDbCommand
        Dim da As New OleDb.OleDbDataAdapter
        Dim dtrPanRef As OleDb.OleDbDataReader
        Dim sSqlCommand As String
        Dim sLine As String
        Dim i As Integer
        Dim cut() As String

        ' The line is PanID;FbID;FbDescr;NumPan;Split;EquPanID;PanStart;GaID;RouteID;FbStLenDescr
        sSqlCommand = "DELETE FROM PanRef WHERE PanRef.ScKsId = " & iId.ToString & " AND PanRef.GrmCmp = ?"
        cmd = New OleDb.OleDbCommand(sSqlCommand, cn)
        cmd.Parameters.AddWithValue("@GrmCmp", If(sGrmCmp, ""))
        dtrPanRef = cmd.ExecuteReader()

        ' Now write the records to the database
        sLine = ""

        For i = 0 To grdPan_Get_RowCount() - 1
            grdPan_GetLine(i, sLine)

            If sLine <> "" Then
                cut = Split(sLine, ";")

                ' The INSERT column order differs from the field order of cut, which is
                ' PanID;FbID;FbDescr;NumPan;Split;EquPanID;PanStart;GaID;RouteID;FbStLenDescr as
                ' built by grdPan_GetLine, so each value below is picked by its index.
                sSqlCommand = "INSERT INTO PanRef (ScKsId, GrmCmp, PanNum, PanId, FbId, FbDescr, FbStLenDescr, NumPan, Split, EquPanID, RtStruID, PanStart, GaID, RouteID) VALUES ("
                ' PanNum is the grid row index, not a count of saved rows. With rows 0 and 2
                ' filled and row 1 blank, PanNum 0 and 2 are written.
                sSqlCommand = sSqlCommand & iId.ToString & ", ?, " & i.ToString & ", "

                ' Panel I.D.

                sSqlCommand = sSqlCommand & cut(0) & ", "

                ' Topstitch I.D.
                sSqlCommand = sSqlCommand & cut(1) & ", "

                ' Topstitch Description (Only stored if an override)
                sSqlCommand = sSqlCommand & "?, "

                ' Topstitch Actual Description for Reports
                sSqlCommand = sSqlCommand & "?,"

                ' NumPan
                sSqlCommand = sSqlCommand & "?, "

                ' Split
                sSqlCommand = sSqlCommand & "?, "

                ' EquPanID
                sSqlCommand = sSqlCommand & cut(5) & ", "

                ' RtStruID
                sSqlCommand = sSqlCommand & "0,"

                ' PanStart
                sSqlCommand = sSqlCommand & "?, "

                ' GaID
                sSqlCommand = sSqlCommand & cut(7) & ", "

                ' RouteId
                sSqlCommand = sSqlCommand & cut(8) & ")"

                cmd = New OleDb.OleDbCommand(sSqlCommand, cn)
                ' OLE DB binds each ? by position, not by name, so these parameters must be added
                ' in the order the placeholders appear in the INSERT text: GrmCmp, FbDescr,
                ' FbStLenDescr, NumPan, Split, PanStart.
                cmd.Parameters.AddWithValue("@GrmCmp", If(sGrmCmp, ""))
                cmd.Parameters.AddWithValue("@FbDescr", cut(2))
                cmd.Parameters.AddWithValue("@FbStLenDescr", cut(9))
                ' NumPan goes in as text because the Needs column can hold the split form, such as
                ' "<2>3", as well as a plain count.
                cmd.Parameters.AddWithValue("@NumPan", cut(3))
                cmd.Parameters.AddWithValue("@Split", cut(4))
                cmd.Parameters.AddWithValue("@PanStart", cut(6))
                dtrPanRef.Close()
                dtrPanRef = cmd.ExecuteReader()
            End If
        Next

        'Close the datareader
        dtrPanRef.Close()

    End Sub
#End Region

#Region " Controls Specific routines that are called directly "

    ''' <summary>
    ''' Reads the Split checkbox of row iRow as the text "True". With iRow -1 the result is always
    ''' False.
    ''' </summary>
    Public Function grdPan_Get_col_bSplit(ByVal sPanRef As String, ByVal iRow As Integer) As Boolean
        ' The name is searched for in grdPan
        Dim bReturn As Boolean = False

        If iRow <> -1 Then
            If grdPan.Item(iRow, co_grdPan_Split).ToString.Trim = "True" Then
                bReturn = True
            End If
        Else
            ' So will search for the sPanRef
            If sPanRef = "" Then
                MsgBox("sPanRef Search needs to be written")
            End If
        End If

        Return bReturn

    End Function

    Public Sub grdPan_Set_FbId_Main(ByVal iFbId As Integer)
        pub_iFbId_Main = iFbId
    End Sub

    ''' <summary>
    ''' Returns three fields for each row with a Ref: Ref;Descr;FbID, joined by ";". Rows A/Front
    ''' with FbID 12 and B/Back with no top-stitch give "A;Front;12;B;Back;".
    ''' </summary>
    Public Function grdPan_Get_Pan_FB() As String
        Dim sLine As String = ""
        Dim iRowNo As Integer

        For i As Integer = 0 To grdPan.RowCount - 1
            If grdPan.Item(i, co_grdPan_Ref).ToString.Trim <> "" Then
                If sLine <> "" Then sLine = sLine & ";"
                sLine = sLine & grdPan.Item(i, co_grdPan_Ref).ToString.Trim & ";"
                sLine = sLine & grdPan.Item(i, co_grdPan_Descr).ToString.Trim & ";"
                ' The array contains the FbID's so the fb Ref needs to be converted into it's I.D.
                If grdPan.Item(i, co_grdPan_FbRef).ToString.Trim <> "" Then
                    iRowNo = struc_FbBasic_iItemPos("sRef;" & grdPan.Item(i, co_grdPan_FbRef).ToString.Trim, pub_ValidFb)
                Else
                    iRowNo = -1
                End If

                If iRowNo = -1 Then
                    ' The FbID field stays empty so the three-field grouping still holds.
                    sLine = sLine
                Else
                    sLine = sLine & pub_ValidFb(iRowNo).iFbID.ToString()
                End If
            End If
        Next

        Return sLine

    End Function

    ' Gets the refs for the start next panel
    Public Function grdPan_Get_Refs() As String
        ' Only will do a Ref, the Identical box is filled in manually from a list
        Dim sReturn As String = ""

        For i As Integer = 0 To grdPan.RowCount - 1
            If grdPan.Item(i, co_grdPan_Ref).ToString.Trim <> "" Then
                If sReturn <> "" Then sReturn = sReturn & ";"
                sReturn = sReturn & grdPan.Item(i, co_grdPan_Ref).ToString.Trim
            End If
        Next

        Return sReturn

    End Function

    Public Function grdPan_Get_iNumPan() As Integer
        Return grdPan.RowCount
    End Function

    Public Function grdPan_Get_RowCount() As Integer
        ' This routine is due to grdPan being made Friend so the calling form needs to use this
        ' routine to get the row count

        Return grdPan.RowCount

    End Function

    Public Sub grdPan_Clear()
        ' Clears the panel grid
        Do While grdPan.RowCount > 0
            grdPan.Delete(0)
        Loop
    End Sub

    ''' <summary>
    ''' Turns a database line
    ''' PanID;Split;NumPan;EquPanID;PanStart;RouteID;GaID;FbID;FbDescr;FbStLenDescr into a grid row
    ''' in column order. A PanID not found in pub_ValidPan adds nothing. Example:
    ''' "12;1;2;0;;0;0;0;;" for panel 12 with ref A and description Front gives
    ''' "12;A;Front;True;2;;;;;;False;;False;", the same shape as grdPan_AddBlankRow.
    ''' </summary>
    Public Sub grdPan_AddRow(ByVal sRowToAdd As String, ByRef cn As OleDb.OleDbConnection)
        Dim cut() As String = Nothing
        ' The line is PanID;Split;NumPan;EquPanID;PanStart;RouteID;GaID;FbID;FbDescr;FbStLenDescr
        ' and the Id's are converted into the grid values once the lookup is performed

        ' Convert sRowToAdd into the correct codes so that it can be placed into the array
        cut = Split(sRowToAdd, ";")

        Dim iFbPos As Integer = -1
        Dim sTemp As String = ""
        Dim iPanPos As Object = struc_GcItem_iItemPos("iGcItemID;" & cut(0) & ";", pub_ValidPan)
        Dim iPanStartPos As Object
        Dim iRoutePos As Object
        Dim iGaPos As Object

        If iPanPos <> -1 Then
            ' Need to rebuild the line from the reference standards passed back down
            If cut(5) = "" Then cut(5) = "0"
            If cut(6) = "" Then cut(6) = "0"

            sTemp = cut(0) & ";" & pub_ValidPan(iPanPos).sRef & ";" & pub_ValidPan(iPanPos).sDescr & ";"

            If cut(1) = "1" Then
                sTemp = sTemp & "True;"
            Else
                sTemp = sTemp & "False;"
            End If

            sTemp = sTemp & cut(2) & ";"

            ' Need the first line to be the reference for sort ability reasons
            If CDbl(cut(3)) > 0 Then
                ' iPanPos is reused here for the identical panel; the row's own panel has already
                ' been written.
                iPanPos = struc_GcItem_iItemPos("iGcItemID;" & cut(3) & ";", pub_ValidPan)
                If iPanPos <> -1 Then
                    ' The identical panel is shown by description because cboIdto uses column 1,
                    ' the description, as its value.
                    sTemp = sTemp & pub_ValidPan(iPanPos).sDescr
                End If
            End If
            sTemp = sTemp & ";"

            If cut(4) <> "" Then
                iPanStartPos = struc_GcItem_iItemPos("sRef;" & cut(4) & ";", pub_ValidPanStart)
                If iPanStartPos <> -1 Then
                    sTemp = sTemp & pub_ValidPanStart(iPanStartPos).sDescr
                End If
            End If
            sTemp = sTemp & ";"

            If CDbl(cut(5)) > 0 Then
                iRoutePos = struc_GcItem_iItemPos("iGcItemID;" & cut(5) & ";", pub_ValidRoute)
                If iRoutePos <> -1 Then
                    sTemp = sTemp & pub_ValidRoute(iRoutePos).sDescr
                End If
            End If
            sTemp = sTemp & ";"

            If CDbl(cut(6)) > 0 Then
                iGaPos = struc_GcItem_iItemPos("iGcItemID;" & cut(6) & ";", pub_ValidGa)
                If iGaPos <> -1 Then
                    ' Gauge is shown by its Ref, matching cboGa, which uses column 0. The other
                    ' lookup columns show the description.
                    sTemp = sTemp & pub_ValidGa(iGaPos).sRef
                End If
            End If
            sTemp = sTemp & ";"

            If CDbl(cut(7)) > 0 Then
                ' The FbBasic key is written without a trailing ";" and the GcItem keys with one.
                ' Keep each form for its own lookup.
                iFbPos = struc_FbBasic_iItemPos("iFbID;" & cut(7), pub_ValidFb)
                If iFbPos <> -1 Then
                    sTemp = sTemp & pub_ValidFb(iFbPos).sRef & ";"
                Else
                    sTemp = sTemp & ";"
                End If
            Else
                sTemp = sTemp & ";"
            End If

            ' An empty stored FbDescr means the default description applies, so the override box
            ' is False and the default text is shown. Any stored text marks an override.
            If cut(8) = "" Then
                ' False to indicate that the descr is the default
                If iFbPos <> -1 Then
                    sTemp = sTemp & "False;" & pub_ValidFb(iFbPos).sDescr & ";"
                Else
                    sTemp = sTemp & "False;" & ";"
                End If
            Else
                sTemp = sTemp & "True;" & cut(8) & ";"
            End If

            'False to indicate that the StLen is the default descr
            If cut(9) = "" Then
                If iFbPos <> -1 Then
                    sTemp = sTemp & "False;"
                Else
                    sTemp = sTemp & "False;"
                End If
            Else
                sTemp = sTemp & "True;" & cut(9)
            End If

            grdPan.AddRow(sTemp)
        End If
    End Sub

    ''' <summary>
    ''' Builds the save line as
    ''' PanID;FbID;FbDescr;NumPan;Split;EquPanID;PanStart;GaID;RouteID;FbStLenDescr, which is a
    ''' different order from the one grdPan_AddRow reads. sLine stays empty when the Id column is
    ''' blank, and a failed lookup is written as 0. Example: panel 12 with a top-stitch of FbID 7,
    ''' Needs 2 and Split ticked, nothing else set, gives "12;7;;2;1;0;0;0;0;;".
    ''' </summary>
    Public Sub grdPan_GetLine(ByVal iLine As Integer, ByRef sLine As String)
        ' Gets a line from the grid to allow it to be written to the database
        Dim iPos As Object ' Object retuned for iItemPos

        sLine = ""

        If grdPan.Item(iLine, co_grdPan_Id).ToString.Trim <> "" Then
            sLine = sLine & grdPan.Item(iLine, co_grdPan_Id).ToString.Trim & ";"

            ' Next convert the fb ref into an i.d.
            If grdPan.Item(iLine, co_grdPan_FbRef).ToString.Trim <> "" Then
                iPos = struc_FbBasic_iItemPos("sRef;" & grdPan.Item(iLine, co_grdPan_FbRef).ToString.Trim, pub_ValidFb)

                If iPos <> -1 Then
                    sLine = sLine & pub_ValidFb(iPos).iFbID.ToString() & ";"
                Else
                    sLine = sLine & "0" & ";"
                End If
            Else
                sLine = sLine & "0" & ";"
            End If

            ' Topstitch Descr
            If grdPan.Item(iLine, co_grdPan_FbDescrOver).ToString.Trim = "True" Then
                ' The description is saved only while the override box is ticked. An empty value
                ' makes grdPan_AddRow fall back to the default on reload.
                sLine = sLine & grdPan.Item(iLine, co_grdPan_FbDescr).ToString.Trim & ";"
            Else
                sLine = sLine & ";"
            End If

            ' Need
            If grdPan.Item(iLine, co_grdPan_Needs).ToString.Trim <> "" Then
                sLine = sLine & grdPan.Item(iLine, co_grdPan_Needs).ToString.Trim & ";"
            Else
                ' A blank Needs cell is saved as 1.
                sLine = sLine & "1" & ";"
            End If

            ' Split
            If grdPan.Item(iLine, co_grdPan_Split).ToString.Trim = "True" Then
                sLine = sLine & "1" & ";"
            Else
                sLine = sLine & "0" & ";"
            End If

            ' Identical/EquPan
            ' Convert to the I.D. as the Id is printed to the document and is saved
            ' in the database rather than sRef or sDescr
            If grdPan.Item(iLine, co_grdPan_Identical).ToString.Trim <> "" Then
                ' The Identical cell holds a description, so it is resolved by sDescr and stored
                ' as that panel's GcItem Id.
                iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Item(iLine, co_grdPan_Identical).ToString.Trim & ";", pub_ValidPan)
                If iPos <> -1 Then
                    sLine = sLine & pub_ValidPan(iPos).iGcItemID.ToString() & ";"
                Else
                    sLine = sLine & "0" & ";"
                End If
            Else
                sLine = sLine & "0" & ";"
            End If

            ' Pan Start
            If grdPan.Item(iLine, co_grdPan_PanStart).ToString.Trim <> "" Then
                iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Item(iLine, co_grdPan_PanStart).ToString.Trim & ";", pub_ValidPanStart)
                If iPos <> -1 Then
                    ' PanStart is stored by its Ref, not by Id; grdPan_AddRow looks it up by sRef
                    ' on load.
                    sLine = sLine & pub_ValidPanStart(iPos).sRef.ToString.Trim & ";"
                Else
                    sLine = sLine & "0" & ";"
                End If
            Else
                sLine = sLine & "0" & ";"
            End If

            ' Gauge
            If grdPan.Item(iLine, co_grdPan_Gauge).ToString.Trim <> "" Then
                ' Gauge cells hold the Ref, so the lookup is by sRef.
                iPos = struc_GcItem_iItemPos("sRef;" & grdPan.Item(iLine, co_grdPan_Gauge).ToString.Trim & ";", pub_ValidGa)
                If iPos <> -1 Then
                    sLine = sLine & pub_ValidGa(iPos).iGcItemID.ToString() & ";"
                Else
                    sLine = sLine & "0" & ";"
                End If
            Else
                sLine = sLine & "0" & ";"
            End If

            ' Route
            If grdPan.Item(iLine, co_grdPan_Route).ToString.Trim <> "" Then
                ' Route cells hold the description; the Id is what gets stored.
                iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Item(iLine, co_grdPan_Route).ToString.Trim & ";", pub_ValidRoute)
                If iPos <> -1 Then
                    sLine = sLine & pub_ValidRoute(iPos).iGcItemID.ToString() & ";"
                Else
                    sLine = sLine & "0" & ";"
                End If
            Else
                sLine = sLine & "0" & ";"
            End If

            ' StLen Descr
            ' This contains the code to change the StLen for a single panel without affecting
            ' the StLenSort 
            If grdPan.Item(iLine, co_grdPan_FbStLenOver).ToString.Trim = "True" Then
                sLine = sLine & grdPan.Item(iLine, co_grdPan_FbStLenDescr).ToString.Trim & ";"
            Else
                sLine = sLine & ";"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets PanStart on every row to the description for iId; an Id not in pub_ValidPanStart
    ''' changes nothing. Columns(...).Value writes the current row, so each row is made current in
    ''' turn, and row 0 is left current at the end.
    ''' </summary>
    Public Sub grdPan_Set_PanStartByID(ByVal iId As Integer)
        Dim iPosPanStart As Integer = struc_GcItem_iItemPos("iGcItemID;" & iId.ToString & ";", pub_ValidPanStart)
        Dim sDescr As String

        ' Changes the PanStart value to be the ID passed across
        If iPosPanStart <> -1 Then
            grdPan.Focus()
            sDescr = pub_ValidPanStart(iPosPanStart).sDescr

            For iLoop As Integer = 0 To grdPan.RowCount - 1
                grdPan.Col = 6
                grdPan.Row = iLoop
                grdPan.Columns(co_grdPan_PanStart).Value = sDescr
            Next iLoop
            grdPan.Row = 0
            grdPan.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Returns the PanStart Ref of the first row whose Ref equals sPanRef. It returns "" when there
    ''' is no such row, the cell is blank or the value is unknown. The cell normally holds the
    ''' description, but a typed Ref is tried first.
    ''' </summary>
    Public Function grdPan_Get_sPanStart(ByVal sPanRef As String) As String
        Dim sReturn As String = ""
        Dim tempObj As Object

        For iLoop As Integer = 0 To grdPan.RowCount - 1
            If grdPan.Item(iLoop, co_grdPan_Ref).ToString.Trim = sPanRef Then
                If grdPan.Item(iLoop, co_grdPan_PanStart).ToString.Trim = "" Then
                    Exit For
                Else
                    tempObj = struc_GcItem_iItemPos("sRef;" & grdPan.Item(iLoop, co_grdPan_PanStart).ToString.Trim.ToUpper & ";", _
                            pub_ValidPanStart)

                    If tempObj = -1 Then
                        tempObj = struc_GcItem_iItemPos("sDescr;" & grdPan.Item(iLoop, co_grdPan_PanStart).ToString.Trim & ";", _
                                pub_ValidPanStart)
                    End If

                    If tempObj <> -1 Then
                        sReturn = pub_ValidPanStart(tempObj).sRef
                    End If
                End If
                Exit For
            End If
        Next

        Return sReturn

    End Function

    ''' <summary>
    ''' Returns the Ref of the panel named in the Identical column. After validation the cell always
    ''' holds a description, so only sDescr is searched.
    ''' </summary>
    Public Function grdPan_Get_sIdentical(ByVal sPanRef As String) As String
        ' To determine if a panel is seen as a template of another panel
        Dim sReturn As String = ""
        Dim iPos As Integer

        For iLoop As Integer = 0 To grdPan.RowCount - 1
            If grdPan.Item(iLoop, co_grdPan_Ref).ToString.Trim = sPanRef Then
                If grdPan.Item(iLoop, co_grdPan_Identical).ToString.Trim = "" Then
                    Exit For
                Else
                    iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Item(iLoop, co_grdPan_Identical).ToString.Trim & ";", pub_ValidPan)

                    If iPos <> -1 Then
                        sReturn = pub_ValidPan(iPos).sRef
                    End If
                End If
                Exit For
            End If
        Next

        Return sReturn

    End Function

    ' Needed for creating the operation descriptions
    Public Function grdPan_Get_PanDescr() As String
        Dim sReturn As String = ""

        For iLoop As Integer = 0 To grdPan.RowCount - 1
            If grdPan.Item(iLoop, co_grdPan_Ref).ToString.Trim <> "" Then
                If sReturn <> "" Then sReturn = sReturn & ";"
                sReturn = sReturn + grdPan.Item(iLoop, co_grdPan_Descr)
            End If
        Next

        Return sReturn

    End Function
#End Region

#Region " Control events associated with this UserControl "

    Private Sub grdPan_AddBlankRow()
        Dim sLine As String

        ' Cannot use the drop down as this line would need to be populated
        ' Easier to do it all using a grdPan
        sLine = ";;;False;;;;;;;False;;False;"
        ' The same 14-field shape as grdPan_AddRow, with all three checkboxes False.
        grdPan.AddRow(sLine)

    End Sub

    Private Sub grdPan_ComboSelect(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles grdPan.ComboSelect
        ' Sends Enter once a dropdown item is picked, as if the user had pressed it.
        System.Windows.Forms.SendKeys.Send(Chr(13))
    End Sub

    Private Sub grdPan_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdPan.RowColChange

    End Sub

    ''' <summary>
    ''' The order matters: the shared grd_BeforeColEdit check runs first, then the edit question,
    ''' then the override checks. Yes to the question raises NoInherit and clears
    ''' pub_sEdit_Question, so it is not asked again and the rows stop being italic. No cancels the
    ''' edit, and the question is asked again on the next edit.
    ''' </summary>
    Private Sub grdPan_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles grdPan.BeforeColEdit

        e.Cancel = grd_BeforeColEdit(grdPan, -1)

        ' Keeps track of whether the edit question has been answered previously, and if was a yes don't ask the question again
        ' when changing from field to field in the same row or another row.  Only ask the question once a row has been changed.
        If Not e.Cancel And pub_sEdit_Question <> "" Then
            If MsgBox(pub_sEdit_Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, lngReturnTxt(My.Settings.Lng, 460, pub_cn)) = MsgBoxResult.Yes Then
                RaiseEvent ucGrdPan_grdPan_NoInherit(Me, e)
                pub_sEdit_Question = ""
                grdPan.Refresh()
            Else
                e.Cancel = True
            End If
        End If

        If Not e.Cancel Then
            ' The following handles identical panels and Fb Stitch StLen being overriden
            Select Case grdPan.Col
                Case co_grdPan_FbDescr
                    ' The override checkboxes hold the text "True" or "False". A description cell
                    ' can be edited only while its box is ticked.
                    If grdPan.Columns(co_grdPan_FbDescrOver).Value = "False" Then
                        e.Cancel = True
                    End If
                Case co_grdPan_FbStLenDescr
                    If grdPan.Columns(co_grdPan_FbStLenOver).Value = "False" Then
                        e.Cancel = True
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Validates the cell being left; setting e.Cancel keeps the focus in that cell.
    ''' Columns(x).Value reads and writes the current row.
    ''' </summary>
    Private Sub grdPan_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles grdPan.BeforeRowColChange
        Dim iPos, i, j, iTemp As Integer
        Dim sTemp, sValue, sLNum, sRNum As String
        Dim struc_GcGrpItemFb() As struc_GcGrpItem
        Dim sFbStLen As String

        Select Case grdPan.Col
            ' Ref  - must exist in the table of current valid panels
            Case co_grdPan_Ref
                ' So case doesn't matter
                grdPan.Columns(co_grdPan_Ref).Value = UCase(grdPan.Columns(co_grdPan_Ref).Value.ToString)
                If grdPan.Columns(co_grdPan_Ref).Value.ToString <> "" Then
                    'Must not add if it is already added
                    For i = 0 To grdPan.RowCount - 1
                        ' A Ref may appear on one row only. The loop does not stop at the first
                        ' clash, so each clashing row shows its own message.
                        If grdPan.Columns(co_grdPan_Ref).Value = grdPan.Item(i, co_grdPan_Ref).ToString And i <> grdPan.Row Then
                            MsgBox(lngReturnTxt(My.Settings.Lng, 257, pub_cn) + ": " + grdPan.Columns(co_grdPan_Ref).Value, vbCritical, _
                                    My.Settings.Lng_Error)
                            e.Cancel = True
                        End If
                    Next

                    ' Now check that it reference is valid
                    Dim bOk As Boolean = False

                    For i = 0 To UBound(pub_ValidPan)
                        If grdPan.Columns(co_grdPan_Ref).Value = pub_ValidPan(i).sRef Then
                            bOk = True
                            Exit For
                        End If
                    Next

                    If Not bOk Then
                        MsgBox(lngReturnTxt(My.Settings.Lng, 264, pub_cn) + ": " + grdPan.Columns(co_grdPan_Ref).Value, vbCritical, _
                                My.Settings.Lng_Error)
                        e.Cancel = True
                    End If
                Else
                    ' Clearing the Ref also clears the Id and the description, so the row is not saved.
                    grdPan.Columns(co_grdPan_Id).Value = ""
                    grdPan.Columns(co_grdPan_Descr).Value = ""
                End If
                If Not e.Cancel Then
                    ' Find the descripton from the valid reference
                    For iTemp = 0 To UBound(pub_ValidPan)
                        If pub_ValidPan(iTemp).sRef = grdPan.Columns(co_grdPan_Ref).Value Then

                            ' Identifies the default descr
                            grdPan.Columns(co_grdPan_Id).Value = pub_ValidPan(iTemp).iGcItemID

                            ' Column widths and the identical list are rebuilt only when the
                            ' description actually changes.
                            If grdPan.Columns(co_grdPan_Descr).Value <> pub_ValidPan(iTemp).sDescr Then
                                grdPan.Columns(co_grdPan_Descr).Value = pub_ValidPan(iTemp).sDescr
                                grdPan_ColResize()
                                cboIdTo_ReLoad()
                                Exit For
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Needs - must be numeric (left == right) or on an old screen syntax
            Case co_grdPan_Needs
                ' Needs rules: a blank value is rejected. A number is turned into an Integer and 0
                ' is rejected. CInt rounds half to even, so 2.5 becomes 2 and 0.4 becomes 0. Other
                ' text is allowed only on a split panel, may contain only digits, "<" and ">", and
                ' may hold each marker at most once.
                sTemp = grdPan.Columns(co_grdPan_Needs).Value.ToString
                ' The '<' and '>' prefix are accepted but if present then the number must be there

                If sTemp = "" Then
                    e.Cancel = True
                Else
                    If IsNumeric(grdPan.Columns(co_grdPan_Needs).Value) Then
                        grdPan.Columns(co_grdPan_Needs).Value = CInt(sTemp)
                        If grdPan.Columns(co_grdPan_Needs).Value = "0" Then
                            e.Cancel = True
                        End If
                    Else
                        iPos = 0
                        i = 0
                        sLNum = ""
                        sRNum = ""

                        ' Ensure that it is only left (<) or right (>)
                        If grdPan.Columns(co_grdPan_Split).Value <> "True" Then
                            e.Cancel = True
                        Else
                            ' This first pass only counts markers and rejects any other character;
                            ' the second pass builds the value.
                            For j = 1 To Len(sTemp)

                                If Mid(sTemp, j, 1) = "<" Then
                                    iPos = iPos + 1
                                End If
                                If Mid(sTemp, j, 1) = ">" Then
                                    i = i + 1
                                End If

                                Select Case Mid(sTemp, j, 1)
                                    Case "<", ">", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                                    Case Else
                                        ' Invalid char
                                        e.Cancel = True
                                        Exit For
                                End Select
                            Next

                            If e.Cancel Or iPos > 1 Or i > 1 Then
                                e.Cancel = True
                            Else
                                iPos = 0
                                i = 0
                                ' Build up the string
                                For j = 1 To Len(sTemp)
                                    ' Digits after "<" go to the left count and digits after ">"
                                    ' to the right. Digits before either marker are dropped.
                                    ' Examples: ">3<2" becomes "<2>3", "2>3" becomes ">3", "<2>0"
                                    ' becomes "<2", and "<0>0" leaves the cell empty, which
                                    ' grdPan_GetLine saves as 1.
                                    If Mid(sTemp, j, 1) = "<" Then
                                        iPos = 1
                                        i = 0
                                    End If
                                    If Mid(sTemp, j, 1) = ">" Then
                                        iPos = 0
                                        i = 1
                                    End If

                                    If iPos = 1 Then
                                        Select Case Mid(sTemp, j, 1)
                                            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                                                sLNum = sLNum & Mid(sTemp, j, 1)
                                        End Select
                                    ElseIf i = 1 Then
                                        Select Case Mid(sTemp, j, 1)
                                            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                                                sRNum = sRNum & Mid(sTemp, j, 1)
                                        End Select
                                    End If
                                Next

                                ' Convert back to text
                                sTemp = ""

                                If sLNum <> "" Then
                                    If CInt(sLNum) > 0 Then
                                        sTemp = sTemp & "<" & sLNum
                                    End If
                                End If

                                If sRNum <> "" Then
                                    If CInt(sRNum) > 0 Then
                                        sTemp = sTemp & ">" & sRNum
                                    End If
                                End If

                                grdPan.Columns(co_grdPan_Needs).Value = sTemp

                            End If
                        End If
                    End If

                End If

                If e.Cancel Then
                    sTemp = "Enter the number of panels of this type that the garment needs" & vbCrLf
                    sTemp = sTemp & "If the panel is split then a value of 1 means a single left and right panel is needed for the garment" & vbCrLf
                    sTemp = sTemp & "Prefix the number with < (left) or > (right) panel to have a different number of left and right panels"
                    MsgBox(sTemp, vbCritical, "Validation error")

                End If

                ' Identical - Must exist in the table of panels and must have a smaller I.D. than the current panel
            Case co_grdPan_Identical
                ' Only self-reference and presence in pub_ValidPan are checked; the panel need not
                ' be on the grid. Either the Ref or the description is accepted, and the cell is
                ' always rewritten to the description, which the later lookups by sDescr depend
                ' on.
                sValue = grdPan.Columns(co_grdPan_Identical).Value.ToString.Trim

                If sValue = "" Then
                    grdPan.Columns(co_grdPan_Identical).Value = ""
                Else
                    If UCase(sValue) = grdPan.Columns(co_grdPan_Ref).Value.ToString Or sValue = grdPan.Columns(co_grdPan_Descr).Value.ToString Then
                        e.Cancel = True
                    Else
                        ' Find the row it is on
                        iPos = struc_GcItem_iItemPos("sRef;" & grdPan.Columns(co_grdPan_Identical).Value.ToString.Trim.ToUpper & ";", pub_ValidPan)
                        If iPos = -1 Then
                            iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Columns(co_grdPan_Identical).Value.ToString.Trim & ";", pub_ValidPan)
                        End If

                        If iPos = -1 Then
                            e.Cancel = True
                        Else
                            grdPan.Columns(co_grdPan_Identical).Value = pub_ValidPan(iPos).sDescr
                        End If
                    End If
                End If

                If e.Cancel Then
                    MsgBox(lngReturnTxt(My.Settings.Lng, 461, pub_cn), vbCritical, My.Settings.Lng_Error)
                End If

                ' PanStart - Needs to be valid
            Case co_grdPan_PanStart
                ' PanStart and Route match the typed text in upper case against sRef, then the
                ' exact text against sDescr, and store the description their dropdowns use.
                sValue = grdPan.Columns(co_grdPan_PanStart).Value.ToString.Trim

                If sValue = "" Then
                    grdPan.Columns(co_grdPan_PanStart).Value = ""
                Else
                    ' Find the row it is on
                    iPos = struc_GcItem_iItemPos("sRef;" & grdPan.Columns(co_grdPan_PanStart).Value.ToString.Trim.ToUpper & ";", pub_ValidPanStart)
                    If iPos = -1 Then
                        iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Columns(co_grdPan_PanStart).Value.ToString.Trim & ";", pub_ValidPanStart)
                    End If

                    If iPos = -1 Then
                        e.Cancel = True
                    Else
                        grdPan.Columns(co_grdPan_PanStart).Value = pub_ValidPanStart(iPos).sDescr
                    End If
                End If

                If e.Cancel Then
                    MsgBox(lngReturnTxt(My.Settings.Lng, 229, pub_cn), vbCritical, My.Settings.Lng_Error)
                End If

            Case co_grdPan_Route
                sValue = grdPan.Columns(co_grdPan_Route).Value.ToString.Trim

                If sValue = "" Then
                    grdPan.Columns(co_grdPan_Route).Value = ""
                Else
                    ' Find the row it is on
                    iPos = struc_GcItem_iItemPos("sRef;" & grdPan.Columns(co_grdPan_Route).Value.ToString.Trim.ToUpper & ";", pub_ValidRoute)
                    If iPos = -1 Then
                        iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Columns(co_grdPan_Route).Value.ToString.Trim & ";", pub_ValidRoute)
                    End If

                    If iPos = -1 Then
                        e.Cancel = True
                    Else
                        grdPan.Columns(co_grdPan_Route).Value = pub_ValidRoute(iPos).sDescr
                    End If
                End If

                If e.Cancel Then
                    MsgBox(lngReturnTxt(My.Settings.Lng, 229, pub_cn), vbCritical, My.Settings.Lng_Error)
                End If

            ' Gauge tries the Ref in upper case, then the description as typed, and stores the
            ' Ref, matching cboGa.
            Case co_grdPan_Gauge
                sValue = grdPan.Columns(co_grdPan_Gauge).Value.ToString.Trim

                If sValue = "" Then
                    grdPan.Columns(co_grdPan_Gauge).Value = ""
                Else
                    ' Find the row it is on
                    iPos = struc_GcItem_iItemPos("sRef;" & grdPan.Columns(co_grdPan_Gauge).Value.ToString.Trim.ToUpper & ";", pub_ValidGa)
                    If iPos = -1 Then
                        iPos = struc_GcItem_iItemPos("sDescr;" & grdPan.Columns(co_grdPan_Gauge).Value.ToString.Trim & ";", pub_ValidGa)
                    End If

                    If iPos = -1 Then
                        e.Cancel = True
                    Else
                        grdPan.Columns(co_grdPan_Gauge).Value = pub_ValidGa(iPos).sRef
                    End If
                End If

                If e.Cancel Then
                    MsgBox(lngReturnTxt(My.Settings.Lng, 229, pub_cn), vbCritical, My.Settings.Lng_Error)
                End If

                ' TopStitchFbRef must be a valid reference
            Case co_grdPan_FbRef
                sValue = grdPan.Columns(co_grdPan_FbRef).Value.ToString.Trim

                ' Clearing the top-stitch ref also clears both overrides and their descriptions,
                ' then moves to the next line.
                If sValue = "" Then
                    grdPan.Columns(co_grdPan_FbRef).Value = ""
                    grdPan.Columns(co_grdPan_FbDescrOver).Value = "False"
                    grdPan.Columns(co_grdPan_FbDescr).Value = ""
                    grdPan.Columns(co_grdPan_FbStLenOver).Value = "False"
                    grdPan.Columns(co_grdPan_FbStLenDescr).Value = ""
                    grd_NextLine(grdPan)

                Else
                    ' The value starts as rejected and is accepted only when the typed ref, in
                    ' upper case, equals a loaded sRef.
                    e.Cancel = True

                    For iTemp = 0 To UBound(pub_ValidFb)
                        If UCase(sValue) = pub_ValidFb(iTemp).sRef Then
                            grdPan.Columns(co_grdPan_FbRef).Value = UCase(sValue)

                            ' If descr is not overridden then need to set it here
                            If grdPan.Columns(co_grdPan_FbDescrOver).Value = "False" Then
                                grdPan.Columns(co_grdPan_FbDescr).Value = pub_ValidFb(iTemp).sDescr
                            End If
                            If grdPan.Columns(co_grdPan_FbStLenOver).Value = "False" Then
                                ' Now need to set the default StLen as it has not been set to be over ridden
                                struc_GcGrpItem_Default_Load("FB", struc_GcGrpItemFb, pub_cn)
                                ' The request is "0;0;", then the row's Ref, the main Fb Id and
                                ' the grdPan_Get_Pan_FB list. Example: ref A, main Fb 7 and one
                                ' row A/Front with FbID 12 give "0;0;A;7;A;Front;12".
                                sFbStLen = "0;0;" + grdPan.Columns(co_grdPan_Ref).Value + ";" + pub_iFbId_Main.ToString + ";" + grdPan_Get_Pan_FB()

                                grdPan.Columns(co_grdPan_FbStLenDescr).Value = Fb_sStLen(sFbStLen, pub_GcGrpItemFb, struc_GcGrpItemFb, pub_cn)

                                ' Now need to raise the event in the parent form so that the data can be sent to the client
                                RaiseEvent ucGrdPan_grdPan_FbStLenDescr_Update(Me, e)
                            End If

                            e.Cancel = False
                            Exit For
                        End If
                    Next
                End If
                If e.Cancel Then
                    MsgBox(lngReturnTxt(My.Settings.Lng, 229, pub_cn), vbCritical, My.Settings.Lng_Error)
                End If

                ' TopStitchOver
            Case co_grdPan_FbDescrOver
                ' Need to set up the value for the Fb Override Descr if FbDescrOver = False
                If grdPan.Columns(co_grdPan_FbDescrOver).Value = "False" Then
                    If grdPan.Columns(co_grdPan_FbRef).Value.ToString.Trim <> "" Then
                        sTemp = grdPan.Columns(co_grdPan_FbRef).Value.ToString.Trim
                        ' Find the default Fb Descr
                        For i = 0 To UBound(pub_ValidFb)
                            If UCase(sTemp) = pub_ValidFb(i).sRef Then
                                grdPan.Columns(co_grdPan_FbDescr).Value = pub_ValidFb(i).sDescr
                                Exit For
                            End If
                        Next
                    Else
                        grdPan.Columns(co_grdPan_FbDescr).Value = ""
                    End If
                    grdPan.Col = co_grdPan_FbDescrOver
                End If

                ' StLenOver
            Case co_grdPan_FbStLenOver
                ' Unticking the stitch-length override leaves the default text to the parent,
                ' through the update event. Without a top-stitch ref the text is cleared.
                If grdPan.Columns(co_grdPan_FbStLenOver).Value = "False" Then
                    If grdPan.Columns(co_grdPan_FbRef).Value.ToString.Trim <> "" Then
                        RaiseEvent ucGrdPan_grdPan_FbStLenDescr_Update(Me, e)
                    Else
                        grdPan.Columns(co_grdPan_FbStLenDescr).Value = ""
                    End If
                    grd_NextLine(grdPan)
                End If
        End Select

        If Not e.Cancel Then
            grdPan_ColResize()
        End If

    End Sub

    Public Sub grdPan_FbStLenDescr_Update(ByRef cn As OleDb.OleDbConnection)
        Dim i As Integer
        Dim sTemp As String

        sTemp = grdPan.Columns(co_grdPan_FbRef).Value.ToString.Trim
        ' Find the default Fb Descr
        For i = 0 To UBound(pub_ValidFb)
            If UCase(sTemp) = pub_ValidFb(i).sRef Then
                grdPan.Columns(co_grdPan_FbRef).Value = UCase(sTemp)

                If grdPan.Columns(co_grdPan_FbStLenOver).Value = "False" Then
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Split 0 is sized to fit Ref, Descr and the record selector. Example: Ref autosized to 40
    ''' plus 20 padding is 60; with Descr at 100 and a selector of 17, the split is 177.
    ''' </summary>
    Private Sub grdPan_ColResize()
        grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).AutoSize()
        grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).Width = grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).Width + 20
        grdPan.Splits(0).DisplayColumns(co_grdPan_Descr).AutoSize()
        grdPan.Splits(0).SplitSize = grdPan.Splits(0).DisplayColumns(co_grdPan_Ref).Width + _
                grdPan.Splits(0).DisplayColumns(co_grdPan_Descr).Width + grdPan.Splits(0).RecordSelectorWidth

        ' Needs
        grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).Width = grdPan.Splits(1).DisplayColumns(co_grdPan_Needs).Width + 20
        ' Identical
        grdPan.Splits(1).DisplayColumns(co_grdPan_Identical).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_Identical).Width = grdPan.Splits(1).DisplayColumns(co_grdPan_Identical).Width + 20
        ' PanStart
        grdPan.Splits(1).DisplayColumns(co_grdPan_PanStart).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_PanStart).Width = grdPan.Splits(1).DisplayColumns(co_grdPan_PanStart).Width + 20
        ' TopStitchRef
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbRef).AutoSize()
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbRef).Width = grdPan.Splits(1).DisplayColumns(co_grdPan_FbRef).Width + 20
        ' TopStitchDescr
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbDescr).AutoSize()
        ' TopStitchStLenDescr
        grdPan.Splits(1).DisplayColumns(co_grdPan_FbStLenDescr).AutoSize()

    End Sub

    ''' <summary>
    ''' The For bound is taken once, so deleting row 0 that many times empties the list. Rows with a
    ''' blank Ref are not offered. Each entry is Ref;Descr, and the value is the description.
    ''' </summary>
    Public Sub cboIdTo_ReLoad()
        'As the grdPan is populated empty the existing list and repopulate after it has finished loading.
        Dim i As Integer
        'Empty the cboIdTo

        For i = 0 To cboIdto.RowCount - 1
            cboIdto.Delete(0)
        Next i

        ' Refill with new values
        For i = 0 To grdPan.RowCount - 1
            If grdPan.Item(i, co_grdPan_Ref).ToString.Trim <> "" Then
                cboIdto.AddRow(grdPan.Item(i, co_grdPan_Ref) + ";" + grdPan.Item(i, co_grdPan_Descr))
            End If
        Next

        cboIdto.Height = cboIdto.RowHeight * (cboIdto.RowCount + 1)

    End Sub

    ''' <summary>
    ''' Returns the first row whose Ref equals sPanRef exactly, or -1.
    ''' </summary>
    Public Function grdPan_iGetPanPos(ByVal sPanRef As String) As Integer
        Dim i As Integer

        grdPan_iGetPanPos = -1

        For i = 0 To grdPan.RowCount - 1
            If (grdPan.Item(i, co_grdPan_Ref) = sPanRef) Then
                grdPan_iGetPanPos = i
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Only Ref and Descr change. The Id column keeps its value, and grdPan_GetLine saves by that
    ''' Id. An unknown ref blanks the description.
    ''' </summary>
    Public Sub grdPan_Rename(ByVal iPanPos As Integer, ByVal sNewRef As String)
        Dim tempObj As Object

        grdPan.Item(iPanPos, co_grdPan_Ref) = sNewRef

        ' Now change the description to the correct description
        tempObj = struc_GcItem_iItemPos("sRef;" & sNewRef & ";", pub_ValidPan)

        If tempObj = -1 Then
            grdPan.Item(iPanPos, co_grdPan_Descr) = ""
        Else
            grdPan.Item(iPanPos, co_grdPan_Descr) = pub_ValidPan(tempObj).sDescr
        End If

    End Sub

    ''' <summary>
    ''' Makes the grid hold exactly the panels listed in sNewPan, in list order. sNewPan is a
    ''' ";"-separated list, and each entry is read only up to its first "#". Returns True when a
    ''' panel is added or rows are moved; deletions alone leave it False.
    ''' </summary>
    Public Function grdPan_bUpdatePanels(ByVal sNewPan As String, ByRef cn As OleDb.OleDbConnection) As Boolean
        ' Just need to update the panels - add new ones and remove out of date ones

        Dim i, j, k As Integer
        Dim sPan() As String = Split(sNewPan, ";")
        Dim sRow() As String
        Dim bPanOK As Boolean
        Dim bChanged As Boolean = False
        Dim sLine As String

        bPanOK = False

        ' Delete shifts the later rows up, so after each deletion the scan restarts from row 0.
        ' The loop ends on a pass that deletes nothing; with no rows the pass is empty and bPanOK
        ' stays True. Rows with a blank Ref are removed too, unless sNewPan has an empty entry. An
        ' empty sNewPan splits into one empty entry, so only blank rows survive.
        Do
            bPanOK = True

            ' Firstly remove out of date panels
            For i = 0 To grdPan.RowCount - 1
                bPanOK = False

                For j = 0 To UBound(sPan)
                    sRow = Split(sPan(j), "#")
                    If grdPan.Item(i, co_grdPan_Ref) = sRow(0) Then
                        bPanOK = True
                        Exit For
                    End If
                Next

                If Not bPanOK Then
                    ' Need to delete the line
                    grdPan.Delete(i)
                    Exit For
                End If
            Next

        Loop Until bPanOK

        ' Secondly add new panels
        ' Thirdly order by PanPos
        For i = 0 To UBound(sPan)
            sRow = Split(sPan(i), "#")
            bPanOK = False

            For j = 0 To grdPan.RowCount - 1
                If grdPan.Item(j, co_grdPan_Ref) = sRow(0) Then
                    bPanOK = True
                    Exit For
                End If
            Next

            If Not bPanOK Then
                k = iGcItemID("SYS_PAN", 0, sRow(0), cn)
                ' Need to add a line
                ' PanelId;Not Inherited;Numpan(set to 1);  NB they need to check the number of panels is correct

                If k > 0 Then
                    bChanged = True
                    ' New panels start not split, with one needed and no identical, start, route,
                    ' gauge or top-stitch. The row is added only if the Id is also in
                    ' pub_ValidPan, but bChanged is set either way.
                    sLine = k.ToString & ";0;1;0;;0;0;0;;"
                    grdPan_AddRow(sLine, cn)
                End If

            End If
        Next

        ' Secondly reorder
        grdPan.AddRow("")                           ' As workaround needs a blank line to moving

        ' Position i must end up holding list entry i. This relies on every listed ref being on
        ' the grid after the add step; a listed ref that was not added shifts the positions.
        For i = 0 To UBound(sPan)
            sRow = Split(sPan(i), "#")

            ' The next line may mean that it loops through the array thrice which is not good, but the size will not
            ' be too large so should not matter.
            ' if there is an error then it is because the number of lines read to move down are incorrect.
            If grdPan.Item(i, co_grdPan_Ref) <> sRow(0) Then
                With grdPan
                    'Start moving
                    For j = i To .RowCount - 2
                        ' Rows i and j are swapped through the blank last row, used as scratch
                        ' space, which is why the search stops at RowCount - 2. Example: a grid of
                        ' B, A with the list "A;B" swaps rows 0 and 1 to give A, B.
                        If .Item(j, co_grdPan_Ref) = sRow(0) Then
                            ' We have the row to change so set the first line to the change the replace with the second line
                            For k = 0 To .Columns.Count - 1
                                .Item(.RowCount - 1, k) = .Item(j, k)
                            Next

                            For k = 0 To .Columns.Count - 1
                                .Item(j, k) = .Item(i, k)
                            Next
                            For k = 0 To .Columns.Count - 1
                                .Item(i, k) = .Item(.RowCount - 1, k)
                            Next

                            bChanged = True
                        End If
                    Next
                End With
            End If
        Next

        ' At the end need to delete the blank line
        grdPan.Delete(grdPan.RowCount - 1)

        Return bChanged

    End Function

    ''' <summary>
    ''' The event reaches the parent only after the user confirms and, when an edit question is
    ''' pending, also answers Yes to it.
    ''' </summary>
    Private Sub grdPan_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles grdPan.HeadClick
        If MsgBox(lngReturnTxt(My.Settings.Lng, 462, pub_cn), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                  lngReturnTxt(My.Settings.Lng, 12, pub_cn)) = MsgBoxResult.Yes Then
            If pub_sEdit_Question <> "" Then
                If MsgBox(pub_sEdit_Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, lngReturnTxt(My.Settings.Lng, 460, pub_cn)) = MsgBoxResult.Yes Then
                    RaiseEvent ucGrdPan_grdPan_NoInherit(Me, e)
                    pub_sEdit_Question = ""
                    grdPan.Refresh()
                    RaiseEvent ucGrdPan_grdPan_HeadClick(Me, e)
                End If
            Else
                RaiseEvent ucGrdPan_grdPan_HeadClick(Me, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every row is italic while the edit question is pending. This needs FetchRowStyles, which the
    ''' designer sets on grdPan.
    ''' </summary>
    Private Sub grdPan_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles grdPan.FetchRowStyle
        ' Will display italic if the edit question still needs to be asked
        If pub_sEdit_Question <> "" Then
            Static ff As New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Italic)
            e.CellStyle.Font = ff
        End If
    End Sub

    ''' <summary>
    ''' Raised when the parent should supply the default stitch-length text for the current row.
    ''' </summary>
    Public Event ucGrdPan_grdPan_FbStLenDescr_Update(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event ucGrdPan_grdPan_HeadClick(ByVal Sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised once the user agrees to the edit question.
    ''' </summary>
    Public Event ucGrdPan_grdPan_NoInherit(ByVal Sender As Object, ByVal e As System.EventArgs)

#End Region


End Class
