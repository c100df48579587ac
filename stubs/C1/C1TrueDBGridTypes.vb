' Stands in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid): the enums, event arguments,
' styles and small setting objects that the grid and its dropdown use.

Namespace C1.Win.C1TrueDBGrid

    ''' <summary>
    ''' The setting objects here act on the grid's wrapped DataGridView directly. GridLines sets its
    ''' grid colour and cell borders as soon as a property changes. ValueItems rebuilds the owner's
    ''' columns when its presentation changes, and maps values to display text and back.
    ''' SelectedRowCollection keeps no list of its own: it reads and sets the DataGridView's row
    ''' selection on every call.
    ''' </summary>
    Public Enum AlignHorzEnum
        Near
        Center
        Far
    End Enum

    ''' <summary>Row divider line: None = 0, Single = 1, so the value counts pixels per row.</summary>
    Public Enum LineStyleEnum
        None = 0
        [Single] = 1
    End Enum

    Public Enum MarqueeEnum
        HighlightRow
        FloatingEditor
    End Enum

    ''' <summary>Normal is the plain text cell every column starts with.</summary>
    Public Enum PresentationEnum
        Normal
        CheckBox
        ComboBox
    End Enum

    Public Enum RowSizingEnum
        None
        AllRows
        IndividualRows
    End Enum

    ''' <summary>
    ''' This stub's ScrollBarStyleEnum, like SizeModeEnum, TabActionEnum, CellTipEnum and
    ''' VisualStyle below, has a single member, where the ComponentOne enums of these names offer
    ''' several.
    ''' </summary>
    Public Enum ScrollBarStyleEnum
        None
    End Enum

    Public Enum SizeModeEnum
        Exact
    End Enum

    Public Enum TabActionEnum
        GridNavigation
    End Enum

    Public Enum CellTipEnum
        Floating
    End Enum

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Class RowColChangeEventArgs
        Inherits EventArgs
        Private mLastRow As Integer
        Friend Sub New(ByVal iLastRow As Integer)
            mLastRow = iLastRow
        End Sub
        Public ReadOnly Property LastRow() As Integer
            Get
                Return mLastRow
            End Get
        End Property
    End Class

    Public Class BeforeColEditEventArgs
        Inherits EventArgs
        Public Cancel As Boolean
    End Class

    Public Class CancelEventArgs
        Inherits EventArgs
        Public Cancel As Boolean
    End Class

    Public Class ColEventArgs
        Inherits EventArgs
    End Class

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs
        Private mRow As Integer
        Private mStyle As Style
        Friend Sub New(ByVal iRow As Integer, ByVal oStyle As Style)
            mRow = iRow
            mStyle = oStyle
        End Sub
        Public ReadOnly Property Row() As Integer
            Get
                Return mRow
            End Get
        End Property
        Public ReadOnly Property CellStyle() As Style
            Get
                Return mStyle
            End Get
        End Property
    End Class

    ''' <summary>Used by UnboundColumnFetch (the handler sets Value) and UnboundColumnUpdated.</summary>
    Public Class UnboundColumnFetchEventArgs
        Inherits EventArgs
        Private mRow As Integer
        Public Value As Object
        Friend Sub New(ByVal iRow As Integer, ByVal oValue As Object)
            mRow = iRow
            Value = oValue
        End Sub
        Public ReadOnly Property Row() As Integer
            Get
                Return mRow
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A cell style. The grid reads it whenever it paints, so changes show at the next paint.
    ''' </summary>
    Public Class Style
        Private mAlign As Nullable(Of AlignHorzEnum)
        Public BackColor As Color = Color.Empty
        Public Font As Font

        Public Property HorizontalAlignment() As AlignHorzEnum
            Get
                Return mAlign.GetValueOrDefault(AlignHorzEnum.Near)
            End Get
            Set(ByVal value As AlignHorzEnum)
                mAlign = value
            End Set
        End Property

        ''' <summary>The alignment as a cell alignment, iDefault while none was given.</summary>
        Friend Function CellAlignment(ByVal iDefault As DataGridViewContentAlignment) As DataGridViewContentAlignment
            If Not mAlign.HasValue Then Return iDefault
            Select Case mAlign.Value
                Case AlignHorzEnum.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case AlignHorzEnum.Far : Return DataGridViewContentAlignment.MiddleRight
                Case Else : Return DataGridViewContentAlignment.MiddleLeft
            End Select
        End Function
    End Class

    ''' <summary>The line between rows.</summary>
    Public Class GridLines
        Private mOwner As C1GridBase
        Private mColor As Color = Color.DarkGray
        Private mStyle As LineStyleEnum = LineStyleEnum.Single
        Friend Sub New(ByVal oOwner As C1GridBase)
            mOwner = oOwner
        End Sub
        Public Property Color() As Color
            Get
                Return mColor
            End Get
            Set(ByVal value As Color)
                mColor = value
                mOwner.Grid.GridColor = value
            End Set
        End Property
        Public Property Style() As LineStyleEnum
            Get
                Return mStyle
            End Get
            Set(ByVal value As LineStyleEnum)
                mStyle = value
                If value = LineStyleEnum.None Then
                    mOwner.Grid.CellBorderStyle = DataGridViewCellBorderStyle.None
                Else
                    mOwner.Grid.CellBorderStyle = DataGridViewCellBorderStyle.Single
                End If
            End Set
        End Property
    End Class

    Public Class HBar
        Public Style As ScrollBarStyleEnum
    End Class

    Public Class GridPreviewInfo
        Public Location As Point
        Public Size As Size
        Public ZoomFactor As Double
    End Class

    Public Class GridPrintInfo
        Public PageSettings As System.Drawing.Printing.PageSettings
    End Class

    Public Class ValueItem
        Public Value As Object
        Public DisplayValue As Object
        Public Sub New()
        End Sub
        Public Sub New(ByVal oValue As Object, ByVal oDisplayValue As Object)
            Value = oValue
            DisplayValue = oDisplayValue
        End Sub
    End Class

    Public Class ValueItemCollection
        Private mItems As New List(Of ValueItem)
        Public Sub Add(ByVal oItem As ValueItem)
            mItems.Add(oItem)
        End Sub
        Public Sub Clear()
            mItems.Clear()
        End Sub
        Friend ReadOnly Property List() As List(Of ValueItem)
            Get
                Return mItems
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The fixed values of a column: shown as a check box, or as a list to pick from, and with
    ''' Translate the cell shows an item's DisplayValue for its Value.
    ''' </summary>
    Public Class ValueItems
        Private mColumn As C1DataColumn
        Private mPresentation As PresentationEnum = PresentationEnum.Normal
        Private mValues As New ValueItemCollection
        Public Translate As Boolean
        Public Validate As Boolean
        Public MaxComboItems As Integer = 5
        Public DefaultItem As Object

        Friend Sub New(ByVal oColumn As C1DataColumn)
            mColumn = oColumn
        End Sub

        Public Property Presentation() As PresentationEnum
            Get
                Return mPresentation
            End Get
            Set(ByVal value As PresentationEnum)
                If value <> mPresentation Then
                    mPresentation = value
                    ' A check box needs another kind of cell, so the grid's columns are rebuilt.
                    If mColumn.Owner IsNot Nothing Then mColumn.Owner.RebuildGridColumns()
                End If
            End Set
        End Property

        Public ReadOnly Property Values() As ValueItemCollection
            Get
                Return mValues
            End Get
        End Property

        ''' <summary>The DisplayValue of the item whose Value reads as sValue, else Nothing.</summary>
        Friend Function DisplayOf(ByVal sValue As String) As Object
            For Each oItem As ValueItem In mValues.List
                If CStr(If(oItem.Value, "")) = sValue Then Return oItem.DisplayValue
            Next
            Return Nothing
        End Function

        ''' <summary>The Value of the item whose DisplayValue reads as sText, else Nothing.</summary>
        Friend Function ValueOf(ByVal sText As String) As Object
            For Each oItem As ValueItem In mValues.List
                If CStr(If(oItem.DisplayValue, "")) = sText Then Return oItem.Value
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' The rows selected with the record selectors, as row numbers in ascending order.
    ''' </summary>
    Public Class SelectedRowCollection
        Implements IEnumerable
        Private mGrid As DataGridView
        Friend Sub New(ByVal oGrid As DataGridView)
            mGrid = oGrid
        End Sub
        Private Function Rows() As List(Of Integer)
            Dim lst As New List(Of Integer)
            For Each oRow As DataGridViewRow In mGrid.SelectedRows
                If Not oRow.IsNewRow Then lst.Add(oRow.Index)
            Next
            lst.Sort()
            Return lst
        End Function
        Public ReadOnly Property Count() As Integer
            Get
                Return Rows.Count
            End Get
        End Property
        Public Sub Add(ByVal iRow As Integer)
            If iRow >= 0 And iRow < mGrid.RowCount Then mGrid.Rows(iRow).Selected = True
        End Sub
        Public Sub Clear()
            For Each iRow As Integer In Rows()
                mGrid.Rows(iRow).Selected = False
            Next
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Rows.GetEnumerator
        End Function
    End Class

End Namespace
