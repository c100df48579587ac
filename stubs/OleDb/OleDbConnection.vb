' Stands in for System.Data.OleDb.OleDbConnection (OLE DB is not implemented under Mono).
' The connection string keeps its OLE DB form ("Provider=...;Data Source=<file>"); the Data Source
' file is opened as an SQLite database through Mono.Data.Sqlite. As with the Access provider, a
' missing file is an error, not a new database.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        Friend cnSqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sConnectionString As String)
            ConnectionString = sConnectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If cnSqlite Is Nothing Then Return ConnectionState.Closed
                Return cnSqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim csb As New Common.DbConnectionStringBuilder
            Dim sFile As String
            csb.ConnectionString = ConnectionString
            ' The provider name is dropped; only the file counts.
            sFile = CStr(csb("Data Source"))
            ' The code writes Windows paths; the native library needs this system's separator.
            If IO.Path.DirectorySeparatorChar = "/"c Then sFile = sFile.Replace("\", "/")
            cnSqlite = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = sFile, .FailIfMissing = True}.ConnectionString)
            cnSqlite.Open()
        End Sub

        Public Sub Close()
            If cnSqlite IsNot Nothing Then cnSqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If cnSqlite IsNot Nothing Then cnSqlite.Dispose()
            cnSqlite = Nothing
        End Sub
    End Class

End Namespace
