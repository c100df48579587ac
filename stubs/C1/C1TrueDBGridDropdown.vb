' Stands in for ComponentOne's C1TrueDBDropdown (C1.Win.C1TrueDBGrid.C1TrueDBDropdown): a list of
' rows (added with AddRow or bound with DataSource) that a grid column opens to edit its cells. It
' sits hidden on the form; the grid shows it under the cell, and a click or Enter on a row puts
' that row's ValueMember into the cell.

Namespace C1.Win.C1TrueDBGrid

    Public Class C1TrueDBDropdown
        Inherits C1GridBase

        Private mOwnerGrid As C1TrueDBGrid
        Private mHeight As Integer

        Public ValueMember As String = ""
        Public DisplayMember As String = ""
        Public DropdownWidth As Integer
        Public AlternatingRows As Boolean
        Public ColumnFooterHeight As Integer
        Public ExtendRightColumn As Boolean
        Public RowSubDividerColor As Color
        Public ScrollTips As Boolean
        Public CaptionStyle As C1.Win.C1TrueDBGrid.Style
        Public EvenRowStyle As C1.Win.C1TrueDBGrid.Style
        Public FooterStyle As C1.Win.C1TrueDBGrid.Style
        Public HeadingStyle As C1.Win.C1TrueDBGrid.Style
        Public HighLightRowStyle As C1.Win.C1TrueDBGrid.Style
        Public OddRowStyle As C1.Win.C1TrueDBGrid.Style
        Public RecordSelectorStyle As C1.Win.C1TrueDBGrid.Style
        Public Style As C1.Win.C1TrueDBGrid.Style

        Public Sub New()
            SplitList(0).RecordSelectors = False
            Grid.ReadOnly = True
            Grid.MultiSelect = False
            Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Grid.BackgroundColor = SystemColors.Window
            AddHandler Grid.CellMouseDown, AddressOf Grid_CellMouseDown
            AddHandler Grid.KeyDown, AddressOf Grid_KeyDown
        End Sub

        Public ReadOnly Property DisplayColumns() As C1DisplayColumnCollection
            Get
                Return SplitList(0).DisplayColumns
            End Get
        End Property

        Public Property ColumnCaptionHeight() As Integer
            Get
                Return Grid.ColumnHeadersHeight
            End Get
            Set(ByVal value As Integer)
                Grid.ColumnHeadersHeight = value
            End Set
        End Property

        ''' <summary>
        ''' The bound table. Its columns become the dropdown's when it has none (see ClearFields);
        ''' otherwise the columns keep their DataFields. Nothing leaves no rows.
        ''' </summary>
        Public Property DataSource() As Object
            Get
                If Bound Then Return Table
                Return Nothing
            End Get
            Set(ByVal value As Object)
                If value Is Nothing Then
                    SetDataBinding()
                Else
                    Bind(CType(value, DataTable), Columns.Count > 0)
                End If
            End Set
        End Property

        Public Sub ClearFields()
            Columns.Clear()
        End Sub

        ''' <summary>The column that gives a picked row's value: ValueMember, else the first.</summary>
        Private Function ValueColumn() As Integer
            Return Math.Max(0, ColumnIndex(ValueMember))
        End Function

        ''' <summary>The DisplayMember text of the row whose value is sValue, else sValue itself.</summary>
        Friend Function DisplayOf(ByVal sValue As String) As String
            Dim iShow As Integer = ColumnIndex(DisplayMember)
            If iShow < 0 Then Return sValue
            For iRow As Integer = 0 To RowCount - 1
                If Convert.ToString(GetCell(iRow, ValueColumn)) = sValue Then Return Convert.ToString(GetCell(iRow, iShow))
            Next
            Return sValue
        End Function

        ''' <summary>
        ''' Shows the list just under rcCell (screen), kept inside the form or control that holds it,
        ''' on the row of the current value.
        ''' </summary>
        Friend Sub Open(ByVal oGrid As C1TrueDBGrid, ByVal rcCell As Rectangle, ByVal sCurrent As String)
            mOwnerGrid = oGrid
            If Parent Is Nothing And oGrid.Parent IsNot Nothing Then oGrid.Parent.Controls.Add(Me)
            If Parent Is Nothing Then Return
            If DropdownWidth > 0 Then Width = DropdownWidth
            ' Below the cell, or above it when there is more room there; cut to the room it has.
            Dim p As Point = Parent.PointToClient(New Point(rcCell.Left, rcCell.Bottom))
            Dim iBelow As Integer = Parent.ClientSize.Height - p.Y
            Dim iAbove As Integer = p.Y - rcCell.Height
            mHeight = Height
            ' No taller than its rows need.
            Height = Math.Min(Height, RowHeight * RowCount + If(ColumnHeaders, Grid.ColumnHeadersHeight, 0) + 4)
            If Height > iBelow And iAbove > iBelow Then
                Height = Math.Min(Height, iAbove)
                p.Y = iAbove - Height
            Else
                Height = Math.Min(Height, Math.Max(iBelow, RowHeight))
            End If
            p.X = Math.Max(0, Math.Min(p.X, Parent.ClientSize.Width - Width))
            Location = p
            Visible = True
            BringToFront()
            For iRow As Integer = 0 To RowCount - 1
                If Convert.ToString(GetCell(iRow, ValueColumn)) = sCurrent Then
                    For Each oGridColumn As DataGridViewColumn In Grid.Columns
                        If oGridColumn.Visible Then
                            Grid.CurrentCell = Grid(oGridColumn.Index, iRow)
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        End Sub

        Friend Sub Close()
            If mOwnerGrid IsNot Nothing Then Height = mHeight
            mOwnerGrid = Nothing
            Visible = False
        End Sub

        Private Sub Pick(ByVal iRow As Integer)
            If mOwnerGrid Is Nothing Or iRow < 0 Or iRow >= RowCount Then Return
            Dim oGrid As C1TrueDBGrid = mOwnerGrid
            Dim oValue As Object = GetCell(iRow, ValueColumn)
            Close()
            oGrid.ListPicked(oValue)
        End Sub

        Private Sub Grid_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button = MouseButtons.Left Then Pick(e.RowIndex)
        End Sub

        Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter And Grid.CurrentCell IsNot Nothing Then
                Pick(Grid.CurrentCell.RowIndex)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                Close()
            End If
        End Sub

    End Class

End Namespace
