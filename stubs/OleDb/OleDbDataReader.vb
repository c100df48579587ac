' Stands in for System.Data.OleDb.OleDbDataReader: a forward-only reader over the rows that
' OleDbCommand.ExecuteReader has already fetched, so it holds nothing open on the connection.
' Fields are read by position or by name (names compare without case, as in Access).

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly tblRows As DataTable
        Private iRow As Integer = -1
        Private bClosed As Boolean = False

        Friend Sub New(ByVal tbl As DataTable)
            tblRows = tbl
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return tblRows.Rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            If bClosed Then Throw New InvalidOperationException("Read called on a closed reader.")
            If iRow < tblRows.Rows.Count Then iRow += 1
            Return iRow < tblRows.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal iField As Integer) As Object
            Get
                Return rowCurrent()(iField)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sField As String) As Object
            Get
                Return rowCurrent()(sField)
            End Get
        End Property

        Private Function rowCurrent() As DataRow
            If bClosed OrElse iRow < 0 OrElse iRow >= tblRows.Rows.Count Then
                Throw New InvalidOperationException("No current row: call Read first.")
            End If
            Return tblRows.Rows(iRow)
        End Function

        Public Sub Close()
            bClosed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
