' Stands in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid): data columns, splits and the
' display columns each split keeps for every data column.

Namespace C1.Win.C1TrueDBGrid

    ''' <summary>
    ''' A data column. Value reads and writes the cell of the grid's current row.
    ''' </summary>
    Public Class C1DataColumn
        Friend Owner As C1GridBase
        ''' <summary>The table column holding the cells; Nothing in a bound grid without that field.</summary>
        Friend Store As DataColumn
        Private mCaption As String = ""
        Private mValueItems As ValueItems
        Public DataField As String = ""
        Public Tag As Object
        Public NumberFormat As String = ""
        ''' <summary>The dropdown that edits this column's cells with a list.</summary>
        Public DropDown As C1TrueDBDropdown

        Public Sub New()
            mValueItems = New ValueItems(Me)
        End Sub

        Public Property Caption() As String
            Get
                Return mCaption
            End Get
            Set(ByVal value As String)
                mCaption = If(value, "")
                If Owner IsNot Nothing Then Owner.ApplyLayout()
            End Set
        End Property

        Public ReadOnly Property ValueItems() As ValueItems
            Get
                Return mValueItems
            End Get
        End Property

        Public Property Value() As Object
            Get
                If Owner Is Nothing Then Return ""
                Return Owner.GetCell(Owner.CurrentRow, Owner.Columns.IndexOf(Me))
            End Get
            Set(ByVal value As Object)
                If Owner IsNot Nothing Then Owner.SetCell(Owner.CurrentRow, Owner.Columns.IndexOf(Me), value)
            End Set
        End Property

        ''' <summary>True when Name is this column's caption or data field, in any case.</summary>
        Friend Function IsNamed(ByVal sName As String) As Boolean
            Return String.Equals(mCaption, sName, StringComparison.OrdinalIgnoreCase) Or _
                   String.Equals(DataField, sName, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class C1DataColumnCollection
        Implements IEnumerable
        Private mOwner As C1GridBase
        Private mList As New List(Of C1DataColumn)

        Friend Sub New(ByVal oOwner As C1GridBase)
            mOwner = oOwner
        End Sub

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As C1DataColumn
            Get
                Return mList(iIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As C1DataColumn
            Get
                Return mList(mOwner.ColumnIndex(sName))
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Sub Insert(ByVal iIndex As Integer, ByVal oColumn As C1DataColumn)
            oColumn.Owner = mOwner
            mList.Insert(iIndex, oColumn)
            mOwner.ColumnInserted(iIndex, oColumn)
        End Sub

        Public Sub Clear()
            For Each oColumn As C1DataColumn In mList
                mOwner.ColumnRemoved(oColumn)
                oColumn.Owner = Nothing
            Next
            mList.Clear()
            mOwner.ColumnsCleared()
        End Sub

        Friend Function IndexOf(ByVal oColumn As C1DataColumn) As Integer
            Return mList.IndexOf(oColumn)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' How one split shows one data column. A width of 0 hides the column like Visible = False,
    ''' but the width is kept as set.
    ''' </summary>
    Public Class C1DisplayColumn
        Friend Column As C1DataColumn
        Private mOwner As C1GridBase
        Private mVisible As Boolean = True
        Private mWidth As Integer = 75
        Private mLocked As Boolean
        Public AllowFocus As Boolean = True
        Public AutoComplete As Boolean
        Public Style As New Style
        Public HeadingStyle As New Style

        Friend Sub New(ByVal oOwner As C1GridBase, ByVal oColumn As C1DataColumn)
            mOwner = oOwner
            Column = oColumn
        End Sub

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mOwner.ApplyLayout()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = Math.Max(0, value)
                mOwner.ApplyLayout()
            End Set
        End Property

        ''' <summary>A locked column can be entered but not edited.</summary>
        Public Property Locked() As Boolean
            Get
                Return mLocked
            End Get
            Set(ByVal value As Boolean)
                mLocked = value
                mOwner.ApplyLayout()
            End Set
        End Property

        ''' <summary>Sets the width to fit the caption and the widest text of the column.</summary>
        Public Sub AutoSize()
            Width = mOwner.FitWidth(Column)
        End Sub
    End Class

    Public Class C1DisplayColumnCollection
        Private mOwner As C1GridBase
        Friend List As New List(Of C1DisplayColumn)

        Friend Sub New(ByVal oOwner As C1GridBase)
            mOwner = oOwner
        End Sub

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As C1DisplayColumn
            Get
                Return List(iIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As C1DisplayColumn
            Get
                Return List(mOwner.ColumnIndex(sName))
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A split: a side-by-side part of the grid over the same rows, with its own display
    ''' columns. The left split stays in place while the ones to its right scroll.
    ''' </summary>
    Public Class C1Split
        Private mOwner As C1GridBase
        Private mRecordSelectors As Boolean = True
        Private mDisplayColumns As C1DisplayColumnCollection
        Public HScrollBar As New HBar
        Public SplitSizeMode As SizeModeEnum
        Public SplitSize As Integer
        Public ExtendRightColumn As Boolean

        Friend Sub New(ByVal oOwner As C1GridBase)
            mOwner = oOwner
            mDisplayColumns = New C1DisplayColumnCollection(oOwner)
            For Each oColumn As C1DataColumn In oOwner.Columns
                mDisplayColumns.List.Add(New C1DisplayColumn(oOwner, oColumn))
            Next
        End Sub

        Public ReadOnly Property DisplayColumns() As C1DisplayColumnCollection
            Get
                Return mDisplayColumns
            End Get
        End Property

        ''' <summary>Row headers show while the first split has record selectors.</summary>
        Public Property RecordSelectors() As Boolean
            Get
                Return mRecordSelectors
            End Get
            Set(ByVal value As Boolean)
                mRecordSelectors = value
                mOwner.ApplyLayout()
            End Set
        End Property

        Public Property RecordSelectorWidth() As Integer
            Get
                Return mOwner.Grid.RowHeadersWidth
            End Get
            Set(ByVal value As Integer)
                mOwner.Grid.RowHeadersWidth = Math.Max(4, value)
            End Set
        End Property
    End Class

    Public Class SplitCollection
        Friend List As New List(Of C1Split)

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As C1Split
            Get
                Return List(iIndex)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

End Namespace
