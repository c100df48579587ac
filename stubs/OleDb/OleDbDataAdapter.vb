' Stands in for System.Data.OleDb.OleDbDataAdapter: Fill runs the SelectCommand (see OleDbCommand)
' and puts its rows in the DataSet under the name its TableMappings give the source table
' ("Table" unless named), appending to a table of that name that is already there. A closed
' connection is opened for the Fill and closed again.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand
        Public ReadOnly Property TableMappings As New DataTableMappingCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sSelectCommandText As String, ByVal cn As OleDbConnection)
            SelectCommand = New OleDbCommand(sSelectCommandText, cn)
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            Return Fill(ds, "Table")
        End Function

        Public Function Fill(ByVal ds As DataSet, ByVal sSrcTable As String) As Integer
            Dim tbl As DataTable
            Dim sName As String = sSrcTable
            Dim bOpened As Boolean = SelectCommand.Connection.State = ConnectionState.Closed
            If bOpened Then SelectCommand.Connection.Open()
            Try
                tbl = SelectCommand.tblExecute()
            Finally
                If bOpened Then SelectCommand.Connection.Close()
            End Try
            If TableMappings.Contains(sSrcTable) Then sName = TableMappings(sSrcTable).DataSetTable
            If ds.Tables.Contains(sName) Then
                ds.Tables(sName).Merge(tbl, False, MissingSchemaAction.Add)
            Else
                tbl.TableName = sName
                ds.Tables.Add(tbl)
            End If
            Return tbl.Rows.Count
        End Function

        ' As DataAdapter.Dispose, which drops the table mappings: an adapter used again starts
        ' with none.
        Public Sub Dispose() Implements IDisposable.Dispose
            TableMappings.Clear()
        End Sub
    End Class

End Namespace
