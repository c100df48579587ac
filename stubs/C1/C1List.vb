' Stands in for ComponentOne C1List (C1.Win.C1List): C1Combo, a multi-column drop-down list over a
' ComboBox, with only the members the first commit uses. No type here is named Split, since files
' importing this namespace call Visual Basic's Split().
Namespace C1.Win.C1List

    Public Enum VisualStyle
        Office2007Blue
        Office2010Blue
    End Enum

    Public Enum AlignHorzEnum
        Near
        Far
    End Enum

    Public Enum ComboStyleEnum
        DropdownCombo
        DropdownList
    End Enum

    Public Enum DataModeEnum
        Normal
        AddItem
    End Enum

    Public Enum DropdownPositionEnum
        AutoSize
        RightDown
    End Enum

    Public Enum LineStyleEnum
        None = 0
    End Enum

    Public Enum MatchColEnum
        Current
    End Enum

    Public Enum PresentationEnum
        Normal
        CheckBox
    End Enum

    Public Enum ScrollBarStyleEnum
        None
    End Enum

    Public Class ComboCellStyle
        Public Property HorizontalAlignment As AlignHorzEnum
        Public Property BackColor As Color
    End Class

    Public Class ComboValueItems
        Public Property Presentation As PresentationEnum
    End Class

    Public Class ComboScrollBar
        Public Property Style As ScrollBarStyleEnum
    End Class

    Public Class ComboRowDivider
        Public Property Style As LineStyleEnum
    End Class

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property CellStyle As ComboCellStyle

        Public Sub New(ByVal iRow As Integer, ByVal style As ComboCellStyle)
            Row = iRow
            CellStyle = style
        End Sub
    End Class

    ''' <summary>
    ''' A column of the list. The same object is its display column in Splits(0).
    ''' </summary>
    Public Class ComboColumn
        Private ReadOnly mOwner As C1Combo

        Public Property Caption As String
        Public Property DataField As String
        Public Property Visible As Boolean = True
        Public Property Width As Integer = 80
        Public ReadOnly Property ValueItems As New ComboValueItems
        Public ReadOnly Property Style As New ComboCellStyle
        Public ReadOnly Property HeadingStyle As New ComboCellStyle

        Friend Sub New(ByVal owner As C1Combo, ByVal sCaption As String, ByVal sDataField As String)
            mOwner = owner
            Caption = sCaption
            DataField = sDataField
        End Sub

        Private ReadOnly Property Index As Integer
            Get
                Return mOwner.Columns.IndexOf(Me)
            End Get
        End Property

        ''' <summary>The value in the current row (Nothing with no current row).</summary>
        Public ReadOnly Property Value As Object
            Get
                Return mOwner.CellValue(mOwner.SelectedIndex, Index)
            End Get
        End Property

        Public Function CellText(ByVal iRow As Integer) As String
            Dim v As Object = mOwner.CellValue(iRow, Index)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return v.ToString
        End Function

        ''' <summary>Fits the width to the caption and the widest cell text.</summary>
        Public Sub AutoSize()
            Dim w As Integer = TextRenderer.MeasureText(If(Caption, ""), mOwner.Font).Width
            For iRow As Integer = 0 To mOwner.ListCount - 1
                w = Math.Max(w, TextRenderer.MeasureText(CellText(iRow), mOwner.Font).Width)
            Next
            Width = w + 6
        End Sub
    End Class

    ''' <summary>
    ''' The columns, by index or by name (DataField, else Caption, ignoring case).
    ''' </summary>
    Public Class ComboColumns
        Private ReadOnly mList As New List(Of ComboColumn)

        Default Public ReadOnly Property Item(ByVal index As Integer) As ComboColumn
            Get
                Return mList(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As ComboColumn
            Get
                Dim c As ComboColumn = Find(name)
                If c Is Nothing Then Throw New ArgumentException("No column named " & name)
                Return c
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Friend Function Find(ByVal name As String) As ComboColumn
            If String.IsNullOrEmpty(name) Then Return Nothing
            For Each c As ComboColumn In mList
                If String.Equals(c.DataField, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            For Each c As ComboColumn In mList
                If String.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        Friend Function IndexOf(ByVal c As ComboColumn) As Integer
            Return mList.IndexOf(c)
        End Function

        Friend Sub Add(ByVal c As ComboColumn)
            mList.Add(c)
        End Sub

        Friend Sub Clear()
            mList.Clear()
        End Sub

        Friend Function VisibleColumns() As List(Of ComboColumn)
            Return mList.FindAll(Function(c) c.Visible)
        End Function
    End Class

    ''' <summary>The list's one split: its display columns are the columns.</summary>
    Public Class ComboSplit
        Public ReadOnly Property DisplayColumns As ComboColumns

        Friend Sub New(ByVal cols As ComboColumns)
            DisplayColumns = cols
        End Sub
    End Class

    Public Class ComboSplits
        Private ReadOnly mSplit As ComboSplit

        Friend Sub New(ByVal cols As ComboColumns)
            mSplit = New ComboSplit(cols)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ComboSplit
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException("index")
                Return mSplit
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A drop-down list of rows with columns. Rows come from a DataTable/DataView (DataSource) or
    ''' from AddItem strings split by AddItemSeparator. The selected row is the current row
    ''' (SelectedIndex = Bookmark); each change to a row, by the user or by code (SelectedIndex,
    ''' Bookmark, SelectedValue, a matching Text), raises RowChange (and TextChanged). The edit part shows the
    ''' DisplayMember column (else column 0); the list shows the visible columns, and asks
    ''' FetchRowStyle for each row's colour when FetchRowStyles is on.
    ''' </summary>
    Public Class C1Combo
        Inherits ComboBox
        Implements System.ComponentModel.ISupportInitialize

        Public Event RowChange(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchRowStyle(ByVal sender As Object, ByVal e As FetchRowStyleEventArgs)
        Public Event BeforeOpen(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Private ReadOnly mColumns As New ComboColumns
        Private ReadOnly mRows As New List(Of Object())
        Private ReadOnly mSplits As ComboSplits
        Private mDataSource As Object
        Private mValueMember As String = ""
        Private mDisplayMember As String = ""
        Private mComboStyle As ComboStyleEnum
        Private mPropBag As String
        Private mFilling As Boolean
        Private mLastText As String = ""

        Public Property AddItemSeparator As Char = ";"c
        ''' <summary>
        ''' In this stub these options are only stored and nothing reads them, so LimitToList,
        ''' AutoCompletion, AllowSort, MatchEntryTimeout and DataMode change nothing here, unlike
        ''' C1Combo, which applies them to typing, matching and sorting.
        ''' </summary>
        Public Property AllowSort As Boolean
        Public Property AutoCompletion As Boolean
        Public Property AutoDropDown As Boolean
        Public Property Caption As String
        Public Property CaptionHeight As Integer
        Public Property CharacterCasing As CharacterCasing
        Public Property ColumnCaptionHeight As Integer
        Public Property ColumnFooterHeight As Integer
        Public Property ColumnHeaders As Boolean = True
        Public Property ContentHeight As Integer
        Public Property DataMode As DataModeEnum
        Public Property DeadAreaBackColor As Color
        Public Property DropdownPosition As DropdownPositionEnum
        Public Property EditorHeight As Integer
        Public Property ExtendRightColumn As Boolean
        Public Property FetchRowStyles As Boolean
        Public ReadOnly Property HScrollBar As New ComboScrollBar
        Public ReadOnly Property Images As New List(Of Image)
        Public Property LimitToList As Boolean
        Public Property MatchCol As MatchColEnum
        Public Property MatchEntryTimeout As Long
        Public ReadOnly Property RowDivider As New ComboRowDivider
        Public Property RowSubDividerColor As Color
        Public Property VisualStyle As VisualStyle

        Public Sub New()
            mSplits = New ComboSplits(mColumns)
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        Public Property ComboStyle As ComboStyleEnum
            Get
                Return mComboStyle
            End Get
            Set(ByVal value As ComboStyleEnum)
                mComboStyle = value
                DropDownStyle = If(value = ComboStyleEnum.DropdownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Property EditorBackColor As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Public Property EditorFont As Font
            Get
                Return Font
            End Get
            Set(ByVal value As Font)
                Font = value
            End Set
        End Property

        Public Property EditorForeColor As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property MouseCursor As Cursor
            Get
                Return Cursor
            End Get
            Set(ByVal value As Cursor)
                Cursor = value
            End Set
        End Property

        Public ReadOnly Property Columns As ComboColumns
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property Splits As ComboSplits
            Get
                Return mSplits
            End Get
        End Property

        ''' <summary>
        ''' The layout read from the form's resources: "Caption=DataField" entries separated by ";".
        ''' Any other string gives no columns.
        ''' </summary>
        Public Property PropBag As String
            Get
                Return mPropBag
            End Get
            Set(ByVal value As String)
                mPropBag = value
                mColumns.Clear()
                ' This stub reads PropBag only as "Caption=DataField" pairs, so the XML layout
                ' that C1Combo keeps in PropBag passes no column through here and leaves the
                ' column list empty.
                If value Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(value, "^[^=;<>]*=[^=;<>]*(;[^=;<>]*=[^=;<>]*)*;?$") Then Return
                For Each sEntry As String In value.TrimEnd(";"c).Split(";"c)
                    Dim i As Integer = sEntry.IndexOf("="c)
                    mColumns.Add(New ComboColumn(Me, sEntry.Substring(0, i), sEntry.Substring(i + 1)))
                Next
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(ByVal value As Object)
                mDataSource = value
                mRows.Clear()
                ' This stub copies the view's rows once, when DataSource is set, so rows later
                ' added to or changed in the DataTable don't show until DataSource is set again,
                ' unlike the bound C1Combo, which follows its source.
                Dim view As DataView = If(TypeOf value Is DataTable, DirectCast(value, DataTable).DefaultView, TryCast(value, DataView))
                If view IsNot Nothing Then
                    If mColumns.Count = 0 Then
                        For Each dc As DataColumn In view.Table.Columns
                            mColumns.Add(New ComboColumn(Me, dc.ColumnName, dc.ColumnName))
                        Next
                    End If
                    For Each drv As DataRowView In view
                        Dim row(mColumns.Count - 1) As Object
                        For i As Integer = 0 To mColumns.Count - 1
                            If view.Table.Columns.Contains(mColumns(i).DataField) Then row(i) = drv(mColumns(i).DataField)
                        Next
                        mRows.Add(row)
                    Next
                End If
                FillItems()
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return mValueMember
            End Get
            Set(ByVal value As String)
                mValueMember = value
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return mDisplayMember
            End Get
            Set(ByVal value As String)
                mDisplayMember = value
                Dim iSel As Integer = SelectedIndex
                FillItems()
                mFilling = True
                SelectedIndex = iSel
                mFilling = False
            End Set
        End Property

        ''' <summary>The ValueMember column of the current row; Nothing with no row or column.</summary>
        Public Shadows Property SelectedValue As Object
            Get
                Dim c As ComboColumn = mColumns.Find(mValueMember)
                If c Is Nothing Then Return Nothing
                Return c.Value
            End Get
            Set(ByVal value As Object)
                Dim c As ComboColumn = mColumns.Find(mValueMember)
                Dim iFound As Integer = -1
                If c IsNot Nothing AndAlso value IsNot Nothing Then
                    For iRow As Integer = 0 To mRows.Count - 1
                        If c.CellText(iRow) = value.ToString Then
                            iFound = iRow
                            Exit For
                        End If
                    Next
                End If
                SelectedIndex = iFound
            End Set
        End Property

        Public Property Bookmark As Integer
            Get
                Return SelectedIndex
            End Get
            Set(ByVal value As Integer)
                SelectedIndex = value
            End Set
        End Property

        Public ReadOnly Property ListCount As Integer
            Get
                Return mRows.Count
            End Get
        End Property

        ''' <summary>Adds a row; its fields, split by AddItemSeparator, fill the columns in order.</summary>
        Public Sub AddItem(ByVal sItem As String)
            Dim sFields() As String = If(sItem, "").Split(AddItemSeparator)
            While mColumns.Count < sFields.Length
                mColumns.Add(New ComboColumn(Me, "", ""))
            End While
            mRows.Add(sFields)
            Items.Add(RowText(mRows.Count - 1))
        End Sub

        Public Sub ClearItems()
            mRows.Clear()
            FillItems()
        End Sub

        Public Sub ClearFields()
            mColumns.Clear()
            mRows.Clear()
            FillItems()
        End Sub

        ''' <summary>Leaves no row selected; RowChange is not raised.</summary>
        Public Sub ClearSelected()
            mFilling = True
            SelectedIndex = -1
            mFilling = False
        End Sub

        Public Sub OpenCombo()
            DroppedDown = True
        End Sub

        Friend Function CellValue(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            If iRow < 0 OrElse iRow >= mRows.Count OrElse iCol < 0 OrElse iCol >= mRows(iRow).Length Then Return Nothing
            Return mRows(iRow)(iCol)
        End Function

        Private Function RowText(ByVal iRow As Integer) As String
            If mColumns.Count = 0 Then Return ""
            Dim c As ComboColumn = mColumns.Find(mDisplayMember)
            Return If(c, mColumns(0)).CellText(iRow)
        End Function

        Private Sub FillItems()
            mFilling = True
            Try
                BeginUpdate()
                Items.Clear()
                For iRow As Integer = 0 To mRows.Count - 1
                    Items.Add(RowText(iRow))
                Next
                EndUpdate()
            Finally
                mFilling = False
            End Try
        End Sub

        ''' <summary>TextChanged is raised once for each new text, also when a pick changes it.</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Text = mLastText Then Return
            mLastText = Text
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            OnTextChanged(EventArgs.Empty)
            If Not mFilling AndAlso SelectedIndex >= 0 Then RaiseEvent RowChange(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            Dim ce As New System.ComponentModel.CancelEventArgs
            RaiseEvent BeforeOpen(Me, ce)
            If ce.Cancel Then
                BeginInvoke(New MethodInvoker(Sub() DroppedDown = False))
                Return
            End If
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= mRows.Count Then Return
            Dim bEdit As Boolean = (e.State And DrawItemState.ComboBoxEdit) <> 0
            Dim back As Color = e.BackColor
            If FetchRowStyles AndAlso Not bEdit Then
                Dim a As New FetchRowStyleEventArgs(e.Index, New ComboCellStyle With {.BackColor = back})
                RaiseEvent FetchRowStyle(Me, a)
                If (e.State And DrawItemState.Selected) = 0 Then back = a.CellStyle.BackColor
            End If
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
            ' This stub draws no column headers, caption or heading style, whatever ColumnHeaders,
            ' Caption and HeadingStyle hold, unlike C1Combo, which shows headers above the
            ' drop-down list when ColumnHeaders is on.
            Dim cols As List(Of ComboColumn) = mColumns.VisibleColumns
            If bEdit OrElse cols.Count = 0 Then
                TextRenderer.DrawText(e.Graphics, Items(e.Index).ToString, e.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter)
                Return
            End If
            Dim x As Integer = e.Bounds.Left
            For k As Integer = 0 To cols.Count - 1
                Dim c As ComboColumn = cols(k)
                Dim w As Integer = If(ExtendRightColumn AndAlso k = cols.Count - 1, Math.Max(c.Width, e.Bounds.Right - x), c.Width)
                Dim r As New Rectangle(x, e.Bounds.Top, w, e.Bounds.Height)
                Dim sText As String = c.CellText(e.Index)
                If c.ValueItems.Presentation = PresentationEnum.CheckBox Then
                    Dim bOn As Boolean = sText = "1" OrElse sText = "-1" OrElse String.Equals(sText, "True", StringComparison.OrdinalIgnoreCase)
                    ControlPaint.DrawCheckBox(e.Graphics, New Rectangle(x + 2, r.Top + 1, r.Height - 2, r.Height - 2), If(bOn, ButtonState.Checked, ButtonState.Normal))
                Else
                    TextRenderer.DrawText(e.Graphics, sText, e.Font, r, e.ForeColor, TextFormatFlags.VerticalCenter Or If(c.Style.HorizontalAlignment = AlignHorzEnum.Far, TextFormatFlags.Right, TextFormatFlags.Left))
                End If
                x += w
            Next
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
