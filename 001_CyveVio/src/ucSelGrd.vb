' Shows a grid of reference rows, either security groups or items of one "Gc" record, and adds an
' unbound last column where the user either ticks each row or picks an area for it. loadGrids must
' run first: it binds the data, sizes the selection array and appends that column. The grid's
' unbound-column events then read and write the array by row index. loadGridsSelection fills the
' array from a comma-separated string, and sGridSelected writes it back out in the same format.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Public Class ucSelGrd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Positions of the ID, Act, Ref and Descr columns, in the order both SELECT lists return them.
    ''' </summary>
    Const coGrd_ID As Integer = 0
    Const coGrd_Act As Integer = 1
    Const coGrd_Ref As Integer = 2
    Const coGrd_Descr As Integer = 3

    ''' <summary>
    ''' bSel holds the tick state for the security-group grid and iSel holds the chosen area ID for
    ''' the item grid. Each has one element until loadGrids resizes it to the row count.
    ''' </summary>
    Public bSel(0) As Boolean
    Public iSel(0) As Integer
    ''' <summary>
    ''' Set by loadGrids to 1 or 2; the unbound-column events use it to choose between bSel and
    ''' iSel.
    ''' </summary>
    Public iSelWhat As Integer
    Public iNewCol As Integer

    ''' <summary>
    ''' Call with iFunc 1 or 2. For iFunc 2 the connection must already be open, because
    ''' ExecuteReader is called on it directly.
    ''' </summary>
    Public Sub loadGrids(ByVal iFunc As Integer, ByVal iId As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal bAllowFilter As Boolean, ByRef connection As OleDbConnection)
        Dim bIsAccess As Boolean
        Dim i As Integer
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim dsSel As DataSet
        Dim sField, sSql, sSqlTable As String
        Dim clmns() As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim myreader As OleDb.OleDbDataReader
        Dim valueItem As C1.Win.C1TrueDBGrid.ValueItem
        Dim iGcID As Integer
        Dim sGrmCmpInfo As String
        sSql = ""
        sGrmCmpInfo = ""
        sSqlTable = ""
        iGcID = 0
        grdSel.Height = iHeight
        grdSel.Width = iWidth
        Select Case iFunc
            Case 1
                sSqlTable = "SecGrp"
                bIsAccess = True
                sSql = "SELECT SecGrp.SecGrpID as ID, SecGrp.Act as Act, SecGrp.Ref as Ref, SecGrp.Descr as Descr FROM SecGrp ORDER BY SecGrp.Ref"
                iSelWhat = 1
            Case 2
                '******************************************************************************************
                'Returns the gc
                '
                '******************************************************************************************
                iRefToID("Gc", "SYS_GRMCMP", iGcID, sGrmCmpInfo, connection)
                sSqlTable = "GcItem"
                bIsAccess = True
                sSql = "SELECT GcItem.GcItemID as ID, GcItem.Act as Act, GcItem.Ref as Ref, GcItem.Descr as Descr FROM GcItem WHERE GcItem.GcID = " & iGcID.ToString & " ORDER BY GcItem.Ref"
                iSelWhat = 2


        End Select


        da = New OleDb.OleDbDataAdapter
        cmd = New OleDb.OleDbCommand(sSql, connection)
        da.SelectCommand = cmd
        ' Names the filled table after sSqlTable so the SetDataBinding call can find it by that
        ' name.
        da.TableMappings.Add("Table", sSqlTable)
        dsSel = New DataSet
        da.Fill(dsSel)
        da.Dispose()
        grdSel.SetDataBinding(dsSel, sSqlTable)
        grdSel.Rebind(False)
        grdSel.AllowSort = False


        Select Case iFunc
            Case 1
                ' Must follow binding because RowCount comes from the bound grid. ReDim without
                ' Preserve clears any earlier selections.
                ReDim bSel(0 To grdSel.RowCount - 1)
            Case 2
                ReDim iSel(0 To grdSel.RowCount - 1)

        End Select
        'Rejig the columns
        For i = 0 To grdSel.Columns.Count - 1
            sField = grdSel.Columns(i).DataField
            Select Case sField
                Case "ID"
                    ' ID stays in the grid, hidden, because the selection routines read it as cell
                    ' (row, 0).
                    grdSel.Splits(0).DisplayColumns(i).Visible = False
                Case "Act"
                    grdSel.Splits(0).DisplayColumns(i).Visible = False
                    grdSel.FetchRowStyles = True
                Case "Ref"
                    grdSel.Columns(i).Caption = "Reference"
                    grdSel.Splits(0).DisplayColumns(i).Locked = True
                Case "Size"
                    grdSel.Columns(i).Caption = ""
                    grdSel.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdSel.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdSel.Splits(0).DisplayColumns(i).Locked = True
                Case "UpdTime"
                    grdSel.Columns(i).Caption = "Updated"
                    grdSel.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdSel.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    grdSel.Splits(0).DisplayColumns(i).Locked = True
                Case "Descr"
                    grdSel.Columns(i).Caption = "Description"
                    grdSel.Splits(0).DisplayColumns(i).Locked = True

            End Select
            grdSel.Splits(0).DisplayColumns(i).AutoSize()
        Next


        'Add an extra column and allow input
        ReDim clmns(0)
        ' The new column has no DataField, so the grid gets and stores its values through the
        ' UnboundColumnFetch and UnboundColumnUpdated handlers below.
        clmns(0) = New C1.Win.C1TrueDBGrid.C1DataColumn()

        grdSel.Columns.Insert(grdSel.Columns.Count, clmns(0))

        ' The later routines find the selection column through iNewCol and check its Presentation
        ' to tell which mode is active.
        iNewCol = grdSel.Columns.Count - 1

        Select Case iFunc
            Case 1
                With grdSel.Columns(iNewCol)
                    .Caption = "Selected"
                    .Tag = "Sel"
                    .ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox

                End With
                With grdSel.Splits(0).DisplayColumns(iNewCol)
                    .Visible = True
                    .Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    .HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                    .AutoSize()
                End With
            Case 2
                ' Fills the combo with area IDs as values and descriptions as the text shown.
                sSql = "select GrmCmpArea.GrmCmpAreaID, GrmCmpArea.Descr FROM GrmCmpArea ORDER BY GrmCmpArea.Ref"
                cmd = New OleDbCommand(sSql, connection)
                myreader = cmd.ExecuteReader()


                With grdSel.Columns(iNewCol)
                    .Caption = "Division Area"
                    .Tag = "Sel"
                    .ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                    .ValueItems.MaxComboItems = 5
                    ' Translate stores the area ID in the cell while the grid shows its
                    ' description.
                    .ValueItems.Translate = True

                    valueItem = New C1.Win.C1TrueDBGrid.ValueItem()
                    ' An area of 0 means the default area, and sGridSelected leaves such rows out.
                    valueItem.Value = 0
                    valueItem.DisplayValue = "Use default area"
                    .ValueItems.Values.Add(valueItem)

                    Do While myreader.Read()
                        valueItem = New C1.Win.C1TrueDBGrid.ValueItem()
                        valueItem.Value = myreader(0)
                        valueItem.DisplayValue = myreader(1)

                        .ValueItems.Values.Add(valueItem)
                    Loop
                    myreader.Close()

                End With
                With grdSel.Splits(0).DisplayColumns(iNewCol)
                    .Visible = True
                    .AutoSize()
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Takes the format sGridSelected produces, but wrapped in commas. In tick mode each ID must
    ''' have a comma on both sides, so ",3,7," ticks the rows with IDs 3 and 7, while "3,7" would
    ''' match neither.
    ''' </summary>
    Public Sub loadGridsSelection(ByVal sSel As String)
        Dim i As Integer
        Dim iPos As Integer
        Dim iSt As Integer
        Dim iEn As Integer
        For i = 0 To grdSel.RowCount - 1
            If grdSel.Columns(iNewCol).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                iPos = InStr(sSel, "," & grdSel(i, 0).ToString & ",")
                If iPos > 0 Then
                    bSel(i) = True
                Else
                    bSel(i) = False
                End If
            Else
                ' In area mode the string holds ID:area pairs. For example, ",5:12,8:4," gives the
                ' row with ID 5 iPos = 1.
                iPos = InStr(sSel, "," & grdSel(i, 0).ToString & ":")
                If iPos > 0 Then
                    iSt = 0
                    iEn = 0
                    ' The scan starts after the leading comma and stops once a colon and then a
                    ' comma are found. For ",5:12,8:4," that means iSt = 3 and iEn = 6, which
                    ' extracts "12". A pair with no trailing comma leaves iEn at 0, so the row
                    ' gets 0.
                    For j As Integer = iPos + 1 To Len(sSel)
                        If Mid(sSel, j, 1) = ":" Then iSt = j
                        If Mid(sSel, j, 1) = "," Then iEn = j
                        If iSt > 0 And iEn > 0 Then Exit For
                    Next
                    If iSt > 0 And iEn > 0 And iSt < iEn Then
                        ' Mid returns a string; Option Strict Off lets it be converted to Integer
                        ' here.
                        iSel(i) = Mid(sSel, iSt + 1, iEn - iSt - 1)
                    Else
                        iSel(i) = 0
                    End If

                Else
                    iSel(i) = 0
                End If
            End If
        Next
        ' Makes the grid fetch the unbound values again so the new selection appears on screen.
        grdSel.Refresh()

    End Sub

    ''' <summary>
    ''' Produces "3,7" in tick mode or "5:12,8:4" in area mode. It has no outer commas, so a caller
    ''' must add them before passing the result back to loadGridsSelection.
    ''' </summary>
    Public Function sGridSelected() As String
        Dim i As Integer
        sGridSelected = ""
        For i = 0 To grdSel.RowCount - 1
            If grdSel.Columns(iNewCol).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                If bSel(i) Then
                    sGridSelected = sGridSelected & "," & grdSel(i, 0).ToString
                End If
            Else
                If iSel(i) > 0 Then
                    sGridSelected = sGridSelected & "," & grdSel(i, 0).ToString & ":" & iSel(i).ToString
                End If

            End If
        Next
        If sGridSelected.Length > 0 Then
            ' Removes the comma that came before the first entry.
            sGridSelected = sGridSelected.Substring(1)
        End If
    End Function

    ''' <summary>
    ''' The grid asks for the unbound cell of each row as it paints, and gets the value from the
    ''' array at that row index.
    ''' </summary>
    Private Sub grdSel_UnboundColumnFetch(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.UnboundColumnFetchEventArgs) Handles grdSel.UnboundColumnFetch
        Select Case iSelWhat
            Case 1
                e.Value = bSel(e.Row)
            Case 2
                e.Value = iSel(e.Row)
        End Select
    End Sub

    Private Sub grdSel_UnboundColumnUpdated(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.UnboundColumnFetchEventArgs) Handles grdSel.UnboundColumnUpdated
        Select Case iSelWhat
            Case 1
                ' Reads e.Value, so it stays in step however many times the box was toggled.
                bSel(e.Row) = CBool(e.Value)
            Case 2
                ' Option Strict Off converts the combo's value to Integer here.
                iSel(e.Row) = e.Value
        End Select
    End Sub
    ''' <summary>
    ''' Returns -1 and an empty string when no row matches or the query fails. When several rows
    ''' match, the last one read wins.
    ''' </summary>
    Public Sub iRefToID(ByVal sTable As String, ByVal sRef As String, ByRef iID As Integer, ByRef sMK6Info As String, ByRef cn As OleDbConnection)
        iID = -1
        sMK6Info = ""
        Dim cmd As OleDbCommand
        Dim myreader As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        ' Only "Gc" builds a query; any other table name leaves strSQL empty.
        Select Case sTable
            Case "Gc"
                strSQL = "SELECT Gc.GcID, Gc.MK6Info FROM Gc" _
              & " WHERE Gc.Ref = ?"

        End Select
        Try
            cmd = New OleDbCommand(strSQL, cn)
            ' OleDb binds "?" placeholders by position, so the "@Ref" name is only a label.
            cmd.Parameters.AddWithValue("@Ref", sRef)
            myreader = cmd.ExecuteReader()
            If myreader.HasRows Then
                Do While myreader.Read
                    iID = myreader(0)
                    sMK6Info = myreader(1).ToString
                Loop
            End If
        Catch
            ' Errors are shown to the user instead of being thrown, and iID keeps whatever value
            ' it had when the error happened.
            MsgBox(Err.Description & vbNewLine & strSQL)
        End Try
        If myreader IsNot Nothing Then
            myreader.Close()
        End If
    End Sub


    Private Sub grdSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSel.Click

    End Sub
End Class
