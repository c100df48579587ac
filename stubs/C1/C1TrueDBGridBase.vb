' Stands in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid): what the grid and its dropdown
' share. Both show their rows in a DataGridView in virtual mode; the rows live in a DataTable, the
' grid's own one while unbound (AddRow) and the bound one after SetDataBinding or DataSource.

Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    ''' <summary>
    ''' The inner DataGridView. Enter can move right, as Tab does, and before the user moves off the
    ''' current cell by mouse or key LeaveCell is asked, which can keep him there.
    ''' </summary>
    Friend Class InnerGrid
        Inherits DataGridView
        Friend EnterMovesRight As Boolean
        Friend LeaveCell As Func(Of Boolean)
        ''' <summary>True while a move that LeaveCell allowed goes on.</summary>
        Friend LeaveDone As Boolean
        Private mDepth As Integer

        Private Function MayLeave() As Boolean
            If LeaveCell Is Nothing OrElse LeaveDone OrElse CurrentCell Is Nothing Then Return True
            LeaveDone = LeaveCell()
            Return LeaveDone
        End Function

        Private Shared Function IsMoveKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Tab, Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>Runs a key's own handling, unless the key moves off a cell LeaveCell keeps.</summary>
        Private Function KeyMoves(ByVal keyData As Keys, ByVal process As Func(Of Boolean)) As Boolean
            If IsMoveKey(keyData) AndAlso Not MayLeave() Then Return True
            mDepth += 1
            Try
                Return process()
            Finally
                mDepth -= 1
                If mDepth = 0 Then LeaveDone = False
            End Try
        End Function

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If EnterMovesRight And keyData = Keys.Enter Then keyData = Keys.Tab
            Return KeyMoves(keyData, Function() MyBase.ProcessDialogKey(keyData))
        End Function

        ''' <summary>Moves to the next cell, as Tab does.</summary>
        Friend Sub MoveOn()
            ProcessDialogKey(Keys.Tab)
        End Sub

        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            If EnterMovesRight And e.KeyData = Keys.Enter Then e = New KeyEventArgs(Keys.Tab)
            Return KeyMoves(e.KeyData, Function() MyBase.ProcessDataGridViewKey(e))
        End Function

        ''' <summary>
        ''' Above 0 while the grid rebinds itself (its container changed), which puts the current
        ''' cell back on the first cell; Rebound then restores it.
        ''' </summary>
        Friend Rebinding As Integer
        Friend Rebound As Action

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            Rebinding += 1
            Try
                MyBase.OnBindingContextChanged(e)
            Finally
                Rebinding -= 1
            End Try
            If Rebound IsNot Nothing Then Rebound()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            If (ht.Type = DataGridViewHitTestType.Cell Or ht.Type = DataGridViewHitTestType.RowHeader) AndAlso _
               CurrentCell IsNot Nothing AndAlso (ht.RowIndex <> CurrentCell.RowIndex Or (ht.ColumnIndex <> CurrentCell.ColumnIndex And ht.ColumnIndex >= 0)) Then
                If Not MayLeave() Then Return
            End If
            Try
                MyBase.OnMouseDown(e)
            Finally
                LeaveDone = False
            End Try
        End Sub
    End Class

    Public MustInherit Class C1GridBase
        Inherits UserControl
        Implements ISupportInitialize

        Friend Grid As New InnerGrid
        Friend Table As DataTable
        Friend Bound As Boolean
        ''' <summary>The rows shown, in order; deleted rows of a bound table are left out.</summary>
        Friend Rows As New List(Of DataRow)
        Friend SplitList As New SplitCollection
        ''' <summary>Above 0 while the stand-in itself changes the inner grid, whose events then pass.</summary>
        Friend Sync As Integer
        ''' <summary>Set when the edited cell is already stored, so the inner grid's push is passed over.</summary>
        Friend SkipPush As Boolean
        ''' <summary>Set by a new binding until a row of it is current.</summary>
        Friend NewBinding As Boolean
        Private mHold As Integer
        Private mStoreNo As Integer
        Private mColumns As C1DataColumnCollection
        Private mRowDivider As GridLines
        Private mPropBag As String
        Private mFetchRowStyles As Boolean

        ''' <summary>
        ''' These four are only stored. Whatever they hold, the inner grid never lets rows be sized
        ''' or columns be dragged into a new order, and its look stays the same. In the library they
        ''' let the user move and select columns and size rows, and VisualStyle sets the grid's
        ''' look.
        ''' </summary>
        Public AllowColMove As Boolean
        Public AllowColSelect As Boolean
        Public AllowRowSizing As RowSizingEnum
        Public VisualStyle As VisualStyle
        Public ReadOnly Property Images As New List(Of Image)

        Protected Sub New()
            mColumns = New C1DataColumnCollection(Me)
            mRowDivider = New GridLines(Me)
            Table = New DataTable("Rows")
            SplitList.List.Add(New C1Split(Me))
            With Grid
                .Dock = DockStyle.Fill
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersWidth = 17
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 17
                .RowTemplate.Height = Font.Height + 6
                .GridColor = Color.DarkGray
            End With
            Controls.Add(Grid)
            AddHandler Grid.CellValueNeeded, AddressOf Grid_CellValueNeeded
            AddHandler Grid.CellValuePushed, AddressOf Grid_CellValuePushed
            AddHandler Grid.CellFormatting, AddressOf Grid_CellFormatting
            AddHandler Grid.CellParsing, AddressOf Grid_CellParsing
            AddHandler Grid.DataError, AddressOf Grid_DataError
        End Sub

        Public ReadOnly Property Columns() As C1DataColumnCollection
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property RowCount() As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public Property RowHeight() As Integer
            Get
                Return Grid.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                Grid.RowTemplate.Height = value
                For i As Integer = 0 To Grid.RowCount - 1
                    Grid.Rows(i).Height = value
                Next
            End Set
        End Property

        Public ReadOnly Property RowDivider() As GridLines
            Get
                Return mRowDivider
            End Get
        End Property

        Public Property ColumnHeaders() As Boolean
            Get
                Return Grid.ColumnHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                Grid.ColumnHeadersVisible = value
            End Set
        End Property

        ''' <summary>While on, the grid asks for each row's style as it paints (FetchRowStyle).</summary>
        Public Property FetchRowStyles() As Boolean
            Get
                Return mFetchRowStyles
            End Get
            Set(ByVal value As Boolean)
                mFetchRowStyles = value
                Grid.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The layout saved by the designer. Only the plain form "Caption=DataField;..." can be read;
        ''' it gives the columns. Any other text leaves the columns as they are.
        ''' </summary>
        Public Property PropBag() As String
            Get
                Return mPropBag
            End Get
            Set(ByVal value As String)
                mPropBag = value
                If value Is Nothing OrElse value = "" Then Return
                Dim lst As New List(Of String())
                Dim asEntry() As String = value.Split(";"c)
                For i As Integer = 0 To asEntry.Length - 1
                    If asEntry(i) = "" And i = asEntry.Length - 1 Then Exit For
                    Dim iEq As Integer = asEntry(i).IndexOf("="c)
                    If iEq < 0 Then Return
                    lst.Add(New String() {asEntry(i).Substring(0, iEq), asEntry(i).Substring(iEq + 1)})
                Next
                mHold += 1
                mColumns.Clear()
                For Each asPart As String() In lst
                    Dim oColumn As New C1DataColumn
                    oColumn.Caption = asPart(0)
                    oColumn.DataField = asPart(1)
                    mColumns.Insert(mColumns.Count, oColumn)
                Next
                mHold -= 1
                RebuildGridColumns()
            End Set
        End Property

        ''' <summary>Adds a row whose cells are the ";"-separated fields of sRow, in column order.</summary>
        Public Sub AddRow(ByVal sRow As String)
            Dim asField() As String = If(sRow, "").Split(";"c)
            AddStorageRow()
            For i As Integer = 0 To Math.Min(asField.Length, mColumns.Count) - 1
                SetCell(Rows.Count - 1, i, asField(i))
            Next
            SyncRowCount()
        End Sub

        Public Sub Delete(ByVal iRow As Integer)
            DeleteRows(iRow, 1)
        End Sub

        ''' <summary>Leaves the bound data: the columns stay, rows are added with AddRow.</summary>
        Public Sub SetDataBinding()
            NewBinding = True
            If Bound Then
                Table = New DataTable("Rows")
                Bound = False
                Rows.Clear()
                For Each oColumn As C1DataColumn In mColumns
                    oColumn.Store = Nothing
                    AttachStore(oColumn)
                Next
            End If
            RebuildGridColumns()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mHold += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mHold -= 1
            RebuildGridColumns()
        End Sub

        '--------------------------------------------------------------------
        ' Data
        '--------------------------------------------------------------------

        ''' <summary>
        ''' Shows oTable's rows; without bHoldFields the columns become the table's columns.
        ''' </summary>
        Friend Sub Bind(ByVal oTable As DataTable, ByVal bHoldFields As Boolean)
            mHold += 1
            If Not bHoldFields Then mColumns.Clear()
            Table = oTable
            Bound = True
            NewBinding = True
            If Not bHoldFields Then
                For Each oField As DataColumn In oTable.Columns
                    Dim oColumn As New C1DataColumn
                    oColumn.Caption = oField.ColumnName
                    oColumn.DataField = oField.ColumnName
                    mColumns.Insert(mColumns.Count, oColumn)
                Next
            End If
            For Each oColumn As C1DataColumn In mColumns
                AttachStore(oColumn)
            Next
            Rows.Clear()
            For Each oRow As DataRow In oTable.Rows
                If oRow.RowState <> DataRowState.Deleted Then Rows.Add(oRow)
            Next
            mHold -= 1
            RebuildGridColumns()
        End Sub

        ''' <summary>
        ''' Bound, a column holds its DataField of the table (none: the grid asks for its cells).
        ''' Unbound, each column has a text column of the grid's own table.
        ''' </summary>
        Private Sub AttachStore(ByVal oColumn As C1DataColumn)
            If Bound Then
                If oColumn.DataField <> "" AndAlso Table.Columns.Contains(oColumn.DataField) Then
                    oColumn.Store = Table.Columns(oColumn.DataField)
                Else
                    oColumn.Store = Nothing
                End If
            ElseIf oColumn.Store Is Nothing Then
                mStoreNo += 1
                Dim oField As New DataColumn("c" & mStoreNo.ToString, GetType(String))
                oField.DefaultValue = ""
                Table.Columns.Add(oField)
                oColumn.Store = oField
            End If
        End Sub

        Friend Sub AddStorageRow()
            Dim oRow As DataRow = Table.NewRow
            Table.Rows.Add(oRow)
            Rows.Add(oRow)
        End Sub

        ''' <summary>Typing into the new-row line of a grid that allows adding makes the row.</summary>
        Friend Sub AddTypedRow(ByVal iRow As Integer)
            Do While iRow >= Rows.Count And iRow < Grid.RowCount And Grid.AllowUserToAddRows
                AddStorageRow()
            Loop
        End Sub

        Friend Sub DeleteRows(ByVal iRow As Integer, ByVal iCount As Integer)
            For i As Integer = 1 To iCount
                If iRow < 0 Or iRow >= Rows.Count Then Exit For
                Dim oRow As DataRow = Rows(iRow)
                Rows.RemoveAt(iRow)
                If Bound Then
                    oRow.Delete()
                Else
                    Table.Rows.Remove(oRow)
                End If
            Next
            Grid.ClearSelection()
            SyncRowCount()
        End Sub

        ''' <summary>A cell's value; "" for an empty cell or a row or column that isn't there.</summary>
        Friend Function GetCell(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            If iRow < 0 Or iRow >= Rows.Count Or iCol < 0 Or iCol >= mColumns.Count Then Return ""
            Dim oStore As DataColumn = mColumns(iCol).Store
            Dim oValue As Object
            If oStore Is Nothing Then
                oValue = FetchUnbound(iRow)
            Else
                oValue = Rows(iRow)(oStore)
            End If
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
            Return oValue
        End Function

        Friend Sub SetCell(ByVal iRow As Integer, ByVal iCol As Integer, ByVal oValue As Object)
            If iRow < 0 Or iRow >= Rows.Count Or iCol < 0 Or iCol >= mColumns.Count Then Return
            Dim oColumn As C1DataColumn = mColumns(iCol)
            If oColumn.Store Is Nothing Then
                PushUnbound(iRow, oValue)
            ElseIf Not Bound Then
                Rows(iRow)(oColumn.Store) = CellText(oColumn, oValue)
            Else
                Try
                    If oValue Is Nothing OrElse (TypeOf oValue Is String AndAlso CStr(oValue) = "" AndAlso oColumn.Store.DataType IsNot GetType(String)) Then
                        Rows(iRow)(oColumn.Store) = DBNull.Value
                    Else
                        Rows(iRow)(oColumn.Store) = oValue
                    End If
                Catch ex As ArgumentException
                    ' A value the table's column can't hold leaves the cell as it was.
                End Try
            End If
            If iRow < Grid.RowCount Then Grid.InvalidateRow(iRow)
        End Sub

        ''' <summary>Unbound cells hold text; a check box cell holds "True" or "False".</summary>
        Private Function CellText(ByVal oColumn As C1DataColumn, ByVal oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
            If oColumn.ValueItems.Presentation = PresentationEnum.CheckBox Then
                If TypeOf oValue Is Boolean Or IsNumeric(oValue) Then Return CStr(IsTrue(oValue))
            End If
            Return CStr(oValue)
        End Function

        Friend Shared Function IsTrue(ByVal oValue As Object) As Boolean
            If TypeOf oValue Is Boolean Then Return CBool(oValue)
            If IsNumeric(oValue) Then Return CDbl(oValue) <> 0
            Return String.Equals(Convert.ToString(oValue), "True", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The cell as shown: translated through the column's values or dropdown, formatted.</summary>
        Friend Function DisplayText(ByVal iRow As Integer, ByVal iCol As Integer) As String
            Dim oColumn As C1DataColumn = mColumns(iCol)
            Dim oValue As Object = GetCell(iRow, iCol)
            Dim sText As String = Convert.ToString(oValue)
            If oColumn.ValueItems.Translate Then
                Dim oShow As Object = oColumn.ValueItems.DisplayOf(sText)
                If oShow IsNot Nothing Then Return Convert.ToString(oShow)
                If oColumn.DropDown IsNot Nothing Then Return oColumn.DropDown.DisplayOf(sText)
            End If
            If oColumn.NumberFormat <> "" And sText <> "" Then
                Try
                    If TypeOf oValue Is String And IsNumeric(oValue) Then
                        oValue = CDbl(oValue)
                    ElseIf TypeOf oValue Is String And IsDate(oValue) Then
                        oValue = CDate(oValue)
                    End If
                    Return Format(oValue, oColumn.NumberFormat)
                Catch ex As Exception
                    Return sText
                End Try
            End If
            Return sText
        End Function

        Friend Function ColumnIndex(ByVal sName As String) As Integer
            For i As Integer = 0 To mColumns.Count - 1
                If mColumns(i).IsNamed(sName) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The width that fits the column's caption and its widest cell.</summary>
        Friend Function FitWidth(ByVal oColumn As C1DataColumn) As Integer
            Dim iCol As Integer = mColumns.IndexOf(oColumn)
            Dim iWidth As Integer = TextRenderer.MeasureText(oColumn.Caption, Font).Width
            For iRow As Integer = 0 To Rows.Count - 1
                iWidth = Math.Max(iWidth, TextRenderer.MeasureText(DisplayText(iRow, iCol), Font).Width)
            Next
            Return iWidth + 8
        End Function

        '--------------------------------------------------------------------
        ' What the grid and the dropdown do their own way
        '--------------------------------------------------------------------

        Friend Overridable ReadOnly Property CurrentRow() As Integer
            Get
                If Grid.CurrentCell Is Nothing Then Return 0
                Return Grid.CurrentCell.RowIndex
            End Get
        End Property

        Friend Overridable Function FetchUnbound(ByVal iRow As Integer) As Object
            Return ""
        End Function

        Friend Overridable Sub PushUnbound(ByVal iRow As Integer, ByVal oValue As Object)
        End Sub

        Friend Overridable Sub StyleRow(ByVal iRow As Integer, ByVal oCellStyle As DataGridViewCellStyle)
        End Sub

        Friend Overridable Sub RowsChanged()
        End Sub

        Friend Overridable Function ColumnReadOnly(ByVal oColumn As C1DataColumn) As Boolean
            Return oColumn.ValueItems.Presentation = PresentationEnum.CheckBox
        End Function

        '--------------------------------------------------------------------
        ' The inner grid
        '--------------------------------------------------------------------

        Friend Sub ColumnInserted(ByVal iIndex As Integer, ByVal oColumn As C1DataColumn)
            For Each oSplit As C1Split In SplitList.List
                oSplit.DisplayColumns.List.Insert(iIndex, New C1DisplayColumn(Me, oColumn))
            Next
            AttachStore(oColumn)
            RebuildGridColumns()
        End Sub

        Friend Sub ColumnRemoved(ByVal oColumn As C1DataColumn)
            If Not Bound And oColumn.Store IsNot Nothing Then Table.Columns.Remove(oColumn.Store)
            oColumn.Store = Nothing
        End Sub

        Friend Sub ColumnsCleared()
            For Each oSplit As C1Split In SplitList.List
                oSplit.DisplayColumns.List.Clear()
            Next
            RebuildGridColumns()
        End Sub

        ''' <summary>One inner column per split and data column: split s, column c is s * Count + c.</summary>
        Friend Sub RebuildGridColumns()
            If mHold > 0 Then Return
            Sync += 1
            Try
                Grid.Rows.Clear()
                Grid.Columns.Clear()
                For Each oSplit As C1Split In SplitList.List
                    For Each oColumn As C1DataColumn In mColumns
                        Dim oGridColumn As DataGridViewColumn
                        If oColumn.ValueItems.Presentation = PresentationEnum.CheckBox Then
                            oGridColumn = New DataGridViewCheckBoxColumn
                        Else
                            oGridColumn = New DataGridViewTextBoxColumn
                        End If
                        oGridColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        oGridColumn.MinimumWidth = 2
                        Grid.Columns.Add(oGridColumn)
                    Next
                Next
            Finally
                Sync -= 1
            End Try
            SyncRowCount()
            ApplyLayout()
        End Sub

        Friend Sub SyncRowCount()
            If mHold > 0 Then Return
            Sync += 1
            Try
                Dim iCount As Integer = Rows.Count
                If Grid.AllowUserToAddRows Then iCount += 1
                If Grid.ColumnCount > 0 And Grid.RowCount <> iCount Then Grid.RowCount = iCount
            Finally
                Sync -= 1
            End Try
            Grid.Invalidate()
            RowsChanged()
        End Sub

        ''' <summary>Brings the inner columns in line with the captions and display columns.</summary>
        Friend Sub ApplyLayout()
            Dim n As Integer = mColumns.Count
            If mHold > 0 OrElse Grid.ColumnCount <> n * SplitList.Count Then Return
            Sync += 1
            Try
                For s As Integer = 0 To SplitList.Count - 1
                    For c As Integer = 0 To n - 1
                        Dim oShow As C1DisplayColumn = SplitList(s).DisplayColumns(c)
                        Dim oGridColumn As DataGridViewColumn = Grid.Columns(s * n + c)
                        oGridColumn.HeaderText = mColumns(c).Caption
                        If oShow.Width > 0 Then oGridColumn.Width = Math.Max(2, oShow.Width)
                        oGridColumn.Visible = oShow.Visible And oShow.Width > 0
                        oGridColumn.ReadOnly = oShow.Locked Or ColumnReadOnly(mColumns(c))
                        oGridColumn.HeaderCell.Style.Alignment = oShow.HeadingStyle.CellAlignment(DataGridViewContentAlignment.MiddleLeft)
                        If TypeOf oGridColumn Is DataGridViewCheckBoxColumn Then
                            oGridColumn.DefaultCellStyle.Alignment = oShow.Style.CellAlignment(DataGridViewContentAlignment.MiddleCenter)
                        Else
                            oGridColumn.DefaultCellStyle.Alignment = oShow.Style.CellAlignment(DataGridViewContentAlignment.MiddleLeft)
                        End If
                        ' The first split stays in place while later splits scroll.
                        oGridColumn.Frozen = (s = 0 And SplitList.Count > 1)
                    Next
                Next
                Grid.RowHeadersVisible = SplitList(0).RecordSelectors
            Finally
                Sync -= 1
            End Try
        End Sub

        Private Sub Grid_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            If mColumns.Count = 0 Then Return
            Dim oValue As Object = GetCell(e.RowIndex, e.ColumnIndex Mod mColumns.Count)
            If TypeOf Grid.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then oValue = IsTrue(oValue)
            e.Value = oValue
        End Sub

        Private Sub Grid_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            If mColumns.Count = 0 Or SkipPush Then Return
            AddTypedRow(e.RowIndex)
            SetCell(e.RowIndex, e.ColumnIndex Mod mColumns.Count, e.Value)
        End Sub

        Private Sub Grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 Or e.RowIndex >= Rows.Count Or mColumns.Count = 0 Then Return
            If Not TypeOf Grid.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                e.Value = DisplayText(e.RowIndex, e.ColumnIndex Mod mColumns.Count)
                e.FormattingApplied = True
            End If
            StyleRow(e.RowIndex, e.CellStyle)
        End Sub

        ''' <summary>Text typed as an item's DisplayValue is stored as its Value.</summary>
        Private Sub Grid_CellParsing(ByVal sender As Object, ByVal e As DataGridViewCellParsingEventArgs)
            If mColumns.Count = 0 Then Return
            Dim oColumn As C1DataColumn = mColumns(e.ColumnIndex Mod mColumns.Count)
            If oColumn.ValueItems.Translate Then
                Dim oValue As Object = oColumn.ValueItems.ValueOf(Convert.ToString(e.Value))
                If oValue IsNot Nothing Then
                    e.Value = oValue
                    e.ParsingApplied = True
                End If
            End If
        End Sub

        Private Sub Grid_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
        End Sub

    End Class

End Namespace
