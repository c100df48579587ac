' Stands in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid.C1TrueDBGrid), built on a
' DataGridView: unbound rows added as ";"-separated text or rows bound to a DataSet table, splits
' shown side by side over the same rows (the first one fixed), check box and list columns, and the
' grid's events raised as the user moves, edits and picks.

Namespace C1.Win.C1TrueDBGrid

    Public Class C1TrueDBGrid
        Inherits C1GridBase

        Private mRow As Integer
        Private mCol As Integer
        Private mSplit As Integer
        Private mSelected As SelectedRowCollection
        Private mMarquee As MarqueeEnum = MarqueeEnum.FloatingEditor
        Private mClickOnCurrent As Boolean
        Private mList As ListBox
        Private mOpenDropDown As C1TrueDBDropdown
        Private mLastKeyDown As KeyEventArgs
        Private mLastKeyPress As KeyPressEventArgs
        Private mLastKeyFrom As Object
        Private mLastPressFrom As Object

        ''' <summary>
        ''' TabAcrossSplits, TabAction, AllowFilter, AllowSort, AllowUpdateOnBlur, CellTips,
        ''' EditDropDown and GroupByCaption are only stored, and nothing in this stub reads them.
        ''' For instance, a header click never sorts, because the inner columns are made
        ''' NotSortable. The library's grid acts on these settings.
        ''' </summary>
        Public TabAcrossSplits As Boolean
        Public TabAction As TabActionEnum
        Public AllowFilter As Boolean
        Public AllowSort As Boolean
        Public AllowUpdateOnBlur As Boolean
        Public CellTips As CellTipEnum
        Public EditDropDown As Boolean
        Public GroupByCaption As String
        Public ReadOnly Property PreviewInfo As New GridPreviewInfo
        Public ReadOnly Property PrintInfo As New GridPrintInfo

        Public Event RowColChange(ByVal sender As Object, ByVal e As RowColChangeEventArgs)
        Public Event BeforeRowColChange(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event BeforeColEdit(ByVal sender As Object, ByVal e As BeforeColEditEventArgs)
        Public Event ComboSelect(ByVal sender As Object, ByVal e As ColEventArgs)
        Public Event HeadClick(ByVal sender As Object, ByVal e As ColEventArgs)
        Public Event FetchRowStyle(ByVal sender As Object, ByVal e As FetchRowStyleEventArgs)
        Public Event UnboundColumnFetch(ByVal sender As Object, ByVal e As UnboundColumnFetchEventArgs)
        Public Event UnboundColumnUpdated(ByVal sender As Object, ByVal e As UnboundColumnFetchEventArgs)

        Public Sub New()
            mSelected = New SelectedRowCollection(Grid)
            Grid.EnterMovesRight = True
            Grid.LeaveCell = AddressOf LeavingCell
            Grid.Rebound = AddressOf SyncCurrentCell
            Grid.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            AddHandler Grid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            AddHandler Grid.CellValidating, AddressOf Grid_CellValidating
            AddHandler Grid.CellBeginEdit, AddressOf Grid_CellBeginEdit
            AddHandler Grid.CellEndEdit, AddressOf Grid_CellEndEdit
            AddHandler Grid.CellMouseClick, AddressOf Grid_CellMouseClick
            AddHandler Grid.CellMouseDoubleClick, AddressOf Grid_CellMouseClick
            AddHandler Grid.ColumnHeaderMouseClick, AddressOf Grid_ColumnHeaderMouseClick
            AddHandler Grid.UserAddedRow, AddressOf Grid_UserAddedRow
            AddHandler Grid.EditingControlShowing, AddressOf Grid_EditingControlShowing
            AddHandler Grid.Click, AddressOf Grid_Click
            AddHandler Grid.DoubleClick, AddressOf Grid_DoubleClick
            AddHandler Grid.MouseDown, AddressOf Grid_MouseDown
            AddHandler Grid.MouseMove, AddressOf Grid_MouseMove
            AddHandler Grid.MouseUp, AddressOf Grid_MouseUp
            AddHandler Grid.KeyDown, AddressOf Grid_KeyDown
            AddHandler Grid.KeyPress, AddressOf Grid_KeyPress
            AddHandler Grid.KeyUp, AddressOf Grid_KeyUp
        End Sub

        Default Public Property Item(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Get
                Return GetCell(iRow, iCol)
            End Get
            Set(ByVal value As Object)
                SetCell(iRow, iCol, value)
            End Set
        End Property

        Public ReadOnly Property Splits() As SplitCollection
            Get
                Return SplitList
            End Get
        End Property

        Public ReadOnly Property SelectedRows() As SelectedRowCollection
            Get
                Return mSelected
            End Get
        End Property

        ''' <summary>The current row; setting it moves there and raises RowColChange.</summary>
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(0, Math.Min(value, RowCount - 1))
                If value <> mRow Then
                    Dim iLast As Integer = mRow
                    mRow = value
                    SyncCurrentCell()
                    RaiseEvent RowColChange(Me, New RowColChangeEventArgs(iLast))
                End If
            End Set
        End Property

        ''' <summary>The current column; setting it moves there and raises RowColChange.</summary>
        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(0, Math.Min(value, Columns.Count - 1))
                If value <> mCol Then
                    mCol = value
                    SyncCurrentCell()
                    RaiseEvent RowColChange(Me, New RowColChangeEventArgs(mRow))
                End If
            End Set
        End Property

        Public Property Bookmark() As Integer
            Get
                Return Row
            End Get
            Set(ByVal value As Integer)
                Row = value
            End Set
        End Property

        ''' <summary>The split of the current cell.</summary>
        Public Property SplitIndex() As Integer
            Get
                Return mSplit
            End Get
            Set(ByVal value As Integer)
                mSplit = Math.Max(0, Math.Min(value, SplitList.Count - 1))
                SyncCurrentCell()
            End Set
        End Property

        Public Property RecordSelectorWidth() As Integer
            Get
                Return Grid.RowHeadersWidth
            End Get
            Set(ByVal value As Integer)
                Grid.RowHeadersWidth = Math.Max(4, value)
            End Set
        End Property

        ''' <summary>The height of the column caption row.</summary>
        Public Property CaptionHeight() As Integer
            Get
                Return Grid.ColumnHeadersHeight
            End Get
            Set(ByVal value As Integer)
                Grid.ColumnHeadersHeight = value
            End Set
        End Property

        Public Property AllowAddNew() As Boolean
            Get
                Return Grid.AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                Grid.AllowUserToAddRows = value
                SyncRowCount()
            End Set
        End Property

        Public Property AllowUpdate() As Boolean
            Get
                Return Not Grid.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Grid.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>HighlightRow shows the whole current row highlighted.</summary>
        Public Property MarqueeStyle() As MarqueeEnum
            Get
                Return mMarquee
            End Get
            Set(ByVal value As MarqueeEnum)
                ' Only HighlightRow looks different here, through StyleRow. Every other style
                ' keeps the inner grid's own selection look, while the library draws a distinct
                ' marquee for each style.
                mMarquee = value
                Grid.Invalidate()
            End Set
        End Property

        Public Sub AddRows(ByVal iCount As Integer)
            For i As Integer = 1 To iCount
                AddStorageRow()
            Next
            SyncRowCount()
        End Sub

        Public Overloads Sub Delete(ByVal iRow As Integer, ByVal iCount As Integer)
            DeleteRows(iRow, iCount)
        End Sub

        ''' <summary>Binds a table of a DataSet (or a DataTable); the columns become its columns.</summary>
        Public Overloads Sub SetDataBinding(ByVal oDataSource As Object, ByVal sDataMember As String)
            Dim oTable As DataTable
            If TypeOf oDataSource Is DataSet Then
                oTable = CType(oDataSource, DataSet).Tables(sDataMember)
            Else
                oTable = CType(oDataSource, DataTable)
            End If
            mRow = 0
            mCol = 0
            mSplit = 0
            Bind(oTable, False)
        End Sub

        ''' <summary>Reads the bound rows again; without bHoldFields the columns too.</summary>
        Public Sub Rebind(ByVal bHoldFields As Boolean)
            If Bound Then
                Bind(Table, bHoldFields)
            Else
                Grid.Refresh()
            End If
        End Sub

        ''' <summary>Stores the cell being edited.</summary>
        Public Sub UpdateData()
            If Grid.IsCurrentCellInEditMode Then
                Sync += 1
                Try
                    Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
                Finally
                    Sync -= 1
                End Try
            End If
        End Sub

        ''' <summary>Adds a split at iIndex over the same rows, showing every column.</summary>
        Public Sub InsertHorizontalSplit(ByVal iIndex As Integer)
            SplitList.List.Insert(iIndex, New C1Split(Me))
            RebuildGridColumns()
        End Sub

        ''' <summary>The row shown at height y of the grid, or -1.</summary>
        Public Function RowContaining(ByVal y As Integer) As Integer
            Dim iFirst As Integer = Grid.FirstDisplayedScrollingRowIndex
            If iFirst < 0 Then Return -1
            For i As Integer = iFirst To Math.Min(Grid.RowCount, RowCount) - 1
                Dim rc As Rectangle = Grid.GetRowDisplayRectangle(i, False)
                If rc.Height = 0 Then Exit For
                If y - Grid.Top >= rc.Top And y - Grid.Top < rc.Bottom Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Grid.Focus()
        End Sub

        '--------------------------------------------------------------------
        ' Current cell
        '--------------------------------------------------------------------

        Friend Overrides ReadOnly Property CurrentRow() As Integer
            Get
                Return mRow
            End Get
        End Property

        ''' <summary>Puts the inner current cell on Row and Col of SplitIndex, when shown there.</summary>
        Private Sub SyncCurrentCell()
            Dim n As Integer = Columns.Count
            If n = 0 OrElse mRow >= Grid.RowCount OrElse Grid.ColumnCount <> n * SplitList.Count Then Return
            Dim iGridCol As Integer = mSplit * n + mCol
            If Not Grid.Columns(iGridCol).Visible Then Return
            If Grid.CurrentCell IsNot Nothing AndAlso Grid.CurrentCell.RowIndex = mRow AndAlso Grid.CurrentCell.ColumnIndex = iGridCol Then Return
            Sync += 1
            Try
                Grid.CurrentCell = Grid(iGridCol, mRow)
            Catch ex As InvalidOperationException
                ' Inside one of the inner grid's own cell events the move waits until it is done.
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf SyncCurrentCell))
            Finally
                Sync -= 1
            End Try
        End Sub

        ''' <summary>The first row a new binding makes current raises RowColChange, as the bound grid does.</summary>
        Friend Overrides Sub RowsChanged()
            mRow = Math.Max(0, Math.Min(mRow, RowCount - 1))
            SyncCurrentCell()
            If NewBinding And RowCount > 0 Then
                NewBinding = False
                RaiseEvent RowColChange(Me, New RowColChangeEventArgs(-1))
            End If
        End Sub

        Private Sub Grid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Sync > 0 OrElse Grid.Rebinding > 0 OrElse Grid.CurrentCell Is Nothing OrElse Columns.Count = 0 Then Return
            Dim iLast As Integer = mRow
            Dim iLastCol As Integer = mCol
            mRow = Grid.CurrentCell.RowIndex
            mCol = Grid.CurrentCell.ColumnIndex Mod Columns.Count
            mSplit = Grid.CurrentCell.ColumnIndex \ Columns.Count
            If mMarquee = MarqueeEnum.HighlightRow Then Grid.Invalidate()
            If mRow <> iLast Or mCol <> iLastCol Then RaiseEvent RowColChange(Me, New RowColChangeEventArgs(iLast))
        End Sub

        ''' <summary>
        ''' The user leaves the current cell: an edit in progress is stored, then BeforeRowColChange
        ''' may keep him there. Returns whether he may go.
        ''' </summary>
        Private Function LeavingCell() As Boolean
            Dim oEditor As Control = Grid.EditingControl
            Dim bEditing As Boolean = Grid.IsCurrentCellInEditMode And oEditor IsNot Nothing
            If bEditing Then
                AddTypedRow(mRow)
                Dim oValue As Object = Columns(mCol).ValueItems.ValueOf(oEditor.Text)
                SetCell(mRow, mCol, If(oValue, oEditor.Text))
            End If
            Dim ea As New CancelEventArgs
            RaiseEvent BeforeRowColChange(Me, ea)
            ' The cell holds what the handler left: the editor shows it and, once the move goes on,
            ' the inner grid's own store of the edit is passed over.
            If bEditing Then
                oEditor.Text = DisplayText(mRow, mCol)
                SkipPush = Not ea.Cancel
            End If
            Return Not ea.Cancel
        End Function

        ''' <summary>Leaving an edit some other way (the grid loses focus) checks the cell too.</summary>
        Private Sub Grid_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
            If Sync > 0 OrElse Grid.LeaveDone OrElse PointerOnList() Then Return
            e.Cancel = Not LeavingCell()
        End Sub

        '--------------------------------------------------------------------
        ' Editing
        '--------------------------------------------------------------------

        Private Function AllowedToEdit() As Boolean
            Dim ea As New BeforeColEditEventArgs
            RaiseEvent BeforeColEdit(Me, ea)
            Return Not ea.Cancel
        End Function

        ''' <summary>Check boxes are toggled here, and list-only columns take their value from the list.</summary>
        Friend Overrides Function ColumnReadOnly(ByVal oColumn As C1DataColumn) As Boolean
            Return oColumn.ValueItems.Presentation = PresentationEnum.CheckBox Or ListOnly(oColumn)
        End Function

        Private Function ListOnly(ByVal oColumn As C1DataColumn) As Boolean
            Return oColumn.ValueItems.Presentation = PresentationEnum.ComboBox And oColumn.ValueItems.Validate
        End Function

        Private Function HasList(ByVal oColumn As C1DataColumn) As Boolean
            Return oColumn.DropDown IsNot Nothing Or oColumn.ValueItems.Presentation = PresentationEnum.ComboBox
        End Function

        Private Function CurrentLocked() As Boolean
            Return Grid.ReadOnly Or mRow >= RowCount Or SplitList(mSplit).DisplayColumns(mCol).Locked
        End Function

        Private Sub Grid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
            If Sync > 0 Then Return
            If Not AllowedToEdit() Then
                e.Cancel = True
            ElseIf HasList(Columns(mCol)) Then
                OpenList()
            End If
        End Sub

        Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            SkipPush = False
            ' Later, so that a click on the open list is taken first.
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf CloseLists)) Else CloseLists()
        End Sub

        ''' <summary>
        ''' A click (or the second of a double click) toggles a check box; a click on the current
        ''' cell starts editing it.
        ''' </summary>
        Private Sub Grid_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left Or Columns.Count = 0 OrElse Grid.CurrentCell Is Nothing Then Return
            ' A click that BeforeRowColChange kept from moving there does nothing.
            If e.RowIndex <> Grid.CurrentCell.RowIndex Or e.ColumnIndex <> Grid.CurrentCell.ColumnIndex Then Return
            If Columns(mCol).ValueItems.Presentation = PresentationEnum.CheckBox Then
                ToggleCheck()
            ElseIf mClickOnCurrent And Not Grid.IsCurrentCellInEditMode Then
                StartEdit()
            End If
        End Sub

        Private Sub StartEdit()
            If ListOnly(Columns(mCol)) Then
                If Not CurrentLocked() AndAlso AllowedToEdit() Then OpenList()
            Else
                Grid.BeginEdit(True)
            End If
        End Sub

        Private Sub ToggleCheck()
            If CurrentLocked() OrElse Not AllowedToEdit() Then Return
            SetCell(mRow, mCol, Not IsTrue(GetCell(mRow, mCol)))
        End Sub

        Private Sub Grid_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            ' The clicked column in e is not passed on, because the args are built without any
            ' column. In the library, HeadClick (and ComboSelect at the end of ListPicked) tells
            ' its handler the column through ColIndex.
            RaiseEvent HeadClick(Me, New ColEventArgs)
        End Sub

        Private Sub Grid_UserAddedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs)
            Do While RowCount < Grid.RowCount - 1
                AddStorageRow()
            Loop
        End Sub

        '--------------------------------------------------------------------
        ' Lists: a column's dropdown or its ValueItems
        '--------------------------------------------------------------------

        Private Sub OpenList()
            CloseLists()
            Dim oColumn As C1DataColumn = Columns(mCol)
            Dim rc As Rectangle = Grid.GetCellDisplayRectangle(mSplit * Columns.Count + mCol, mRow, False)
            If oColumn.DropDown IsNot Nothing Then
                mOpenDropDown = oColumn.DropDown
                mOpenDropDown.Open(Me, Grid.RectangleToScreen(rc), Convert.ToString(GetCell(mRow, mCol)))
                Return
            End If
            If mList Is Nothing Then
                mList = New ListBox
                mList.IntegralHeight = False
                Controls.Add(mList)
                AddHandler mList.MouseDown, AddressOf List_MouseDown
                AddHandler mList.KeyDown, AddressOf List_KeyDown
            End If
            mList.Items.Clear()
            For Each oItem As ValueItem In oColumn.ValueItems.Values.List
                mList.Items.Add(Convert.ToString(If(oItem.DisplayValue, oItem.Value)))
            Next
            Dim iShow As Integer = Math.Max(1, Math.Min(mList.Items.Count, oColumn.ValueItems.MaxComboItems))
            mList.SetBounds(rc.Left + Grid.Left, rc.Bottom + Grid.Top, Math.Max(rc.Width, 80), mList.ItemHeight * iShow + 4)
            If mList.Bottom > ClientSize.Height Then mList.Top = Math.Max(0, rc.Top + Grid.Top - mList.Height)
            mList.Visible = True
            mList.BringToFront()
        End Sub

        Private Sub CloseLists()
            If mList IsNot Nothing Then mList.Visible = False
            If mOpenDropDown IsNot Nothing Then mOpenDropDown.Close()
            mOpenDropDown = Nothing
        End Sub

        Private Function PointerOnList() As Boolean
            Dim oList As Control = mList
            If mOpenDropDown IsNot Nothing Then oList = mOpenDropDown
            Return oList IsNot Nothing AndAlso oList.Visible AndAlso _
                oList.RectangleToScreen(oList.ClientRectangle).Contains(Control.MousePosition)
        End Function

        Private Sub List_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            ListPickedAt(mList.IndexFromPoint(e.Location))
        End Sub

        Private Sub List_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then ListPickedAt(mList.SelectedIndex)
            If e.KeyCode = Keys.Escape Then CloseLists()
        End Sub

        Private Sub ListPickedAt(ByVal iIndex As Integer)
            Dim lst As List(Of ValueItem) = Columns(mCol).ValueItems.Values.List
            If iIndex >= 0 And iIndex < lst.Count Then ListPicked(lst(iIndex).Value)
        End Sub

        ''' <summary>A value picked from the list goes into the current cell; ComboSelect follows.</summary>
        Friend Sub ListPicked(ByVal oValue As Object)
            CloseLists()
            Sync += 1
            Try
                If Grid.IsCurrentCellInEditMode Then
                    Grid.CancelEdit()
                    Grid.EndEdit()
                End If
            Finally
                Sync -= 1
            End Try
            SetCell(mRow, mCol, oValue)
            Grid.Focus()
            RaiseEvent ComboSelect(Me, New ColEventArgs)
        End Sub

        '--------------------------------------------------------------------
        ' Rows drawn and unbound cells
        '--------------------------------------------------------------------

        Friend Overrides Sub StyleRow(ByVal iRow As Integer, ByVal oCellStyle As DataGridViewCellStyle)
            If mMarquee = MarqueeEnum.HighlightRow And iRow = mRow Then
                oCellStyle.BackColor = SystemColors.Highlight
                oCellStyle.ForeColor = SystemColors.HighlightText
            End If
            If FetchRowStyles Then
                Dim oStyle As New Style
                oStyle.BackColor = oCellStyle.BackColor
                oStyle.Font = If(oCellStyle.Font, Font)
                RaiseEvent FetchRowStyle(Me, New FetchRowStyleEventArgs(iRow, oStyle))
                If Not oStyle.BackColor.IsEmpty Then oCellStyle.BackColor = oStyle.BackColor
                If oStyle.Font IsNot Nothing Then oCellStyle.Font = oStyle.Font
            End If
        End Sub

        Friend Overrides Function FetchUnbound(ByVal iRow As Integer) As Object
            ' Only the row is passed, and GetCell calls this without the column. So every unbound
            ' column of a row shows the one value the handler gives for that row, whereas the
            ' library's event also names the column being fetched.
            Dim ea As New UnboundColumnFetchEventArgs(iRow, "")
            RaiseEvent UnboundColumnFetch(Me, ea)
            Return ea.Value
        End Function

        Friend Overrides Sub PushUnbound(ByVal iRow As Integer, ByVal oValue As Object)
            RaiseEvent UnboundColumnUpdated(Me, New UnboundColumnFetchEventArgs(iRow, oValue))
        End Sub

        '--------------------------------------------------------------------
        ' Mouse and keys of the inner grid are the grid's own
        '--------------------------------------------------------------------

        Private Function Outer(ByVal e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X + Grid.Left, e.Y + Grid.Top, e.Delta)
        End Function

        Private Sub Grid_Click(ByVal sender As Object, ByVal e As EventArgs)
            OnClick(e)
        End Sub

        Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            OnDoubleClick(e)
        End Sub

        Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' The inner grid moves its current cell after this event.
            Dim ht As DataGridView.HitTestInfo = Grid.HitTest(e.X, e.Y)
            mClickOnCurrent = Grid.CurrentCell IsNot Nothing AndAlso _
                (Grid.CurrentCell.RowIndex = ht.RowIndex And Grid.CurrentCell.ColumnIndex = ht.ColumnIndex)
            OnMouseDown(Outer(e))
        End Sub

        Private Sub Grid_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            OnMouseMove(Outer(e))
        End Sub

        Private Sub Grid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            OnMouseUp(Outer(e))
        End Sub

        ''' <summary>Also Space toggles a check box, and F2 or Alt+Down opens a list-only column's list.</summary>
        Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If RaisedKeyDown(sender, e) Or Columns.Count = 0 Then Return
            If e.KeyData = Keys.Space And Columns(mCol).ValueItems.Presentation = PresentationEnum.CheckBox Then
                ToggleCheck()
                e.Handled = True
            ElseIf (e.KeyData = Keys.F2 Or e.KeyData = (Keys.Alt Or Keys.Down)) And ListOnly(Columns(mCol)) Then
                StartEdit()
                e.Handled = True
            End If
        End Sub

        ''' <summary>Enter in the editor moves on, as it does outside it.</summary>
        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If RaisedKeyDown(sender, e) Then Return
            If e.KeyCode = Keys.Escape Then CloseLists()
            If e.KeyData = Keys.Enter Then
                e.SuppressKeyPress = True
                Grid.MoveOn()
            End If
        End Sub

        ''' <summary>
        ''' Raises KeyDown once. The key that starts an edit reaches both the inner grid and its
        ''' editor; the second one only follows what the handler decided. Returns whether it was
        ''' the second, or handled.
        ''' </summary>
        Private Function RaisedKeyDown(ByVal oFrom As Object, ByVal e As KeyEventArgs) As Boolean
            If mLastKeyDown IsNot Nothing AndAlso mLastKeyFrom IsNot oFrom AndAlso mLastKeyDown.KeyData = e.KeyData Then
                e.SuppressKeyPress = mLastKeyDown.SuppressKeyPress
                e.Handled = mLastKeyDown.Handled
                mLastKeyDown = Nothing
                Return True
            End If
            OnKeyDown(e)
            mLastKeyDown = e
            mLastKeyFrom = oFrom
            Return e.Handled
        End Function

        Private Sub Grid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If mLastKeyPress IsNot Nothing AndAlso mLastPressFrom IsNot sender AndAlso mLastKeyPress.KeyChar = e.KeyChar Then
                e.Handled = mLastKeyPress.Handled
                mLastKeyPress = Nothing
            Else
                OnKeyPress(e)
                mLastKeyPress = e
                mLastPressFrom = sender
            End If
        End Sub

        Private Sub Grid_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
            mLastKeyDown = Nothing
            mLastKeyPress = Nothing
            OnKeyUp(e)
        End Sub

        Private Sub Grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            ' The inner grid reuses its editor, so the handlers are attached once.
            RemoveHandler e.Control.KeyDown, AddressOf Editor_KeyDown
            RemoveHandler e.Control.KeyPress, AddressOf Grid_KeyPress
            RemoveHandler e.Control.KeyUp, AddressOf Grid_KeyUp
            AddHandler e.Control.KeyDown, AddressOf Editor_KeyDown
            AddHandler e.Control.KeyPress, AddressOf Grid_KeyPress
            AddHandler e.Control.KeyUp, AddressOf Grid_KeyUp
        End Sub

    End Class

End Namespace
