' Stands in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection. As with OLE DB, the
' names given are ignored: parameters bind to the "?" marks of the SQL in the order they were added.

Namespace Global.System.Data.OleDb

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal sParameterName As String, ByVal oValue As Object) As OleDbParameter
            Dim prm As New OleDbParameter With {.ParameterName = sParameterName, .Value = oValue}
            Add(prm)
            Return prm
        End Function
    End Class

End Namespace
