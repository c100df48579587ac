' Stands in for System.Data.OleDb.OleDbCommand on an SQLite file (Mono.Data.Sqlite). Every
' statement, INSERT/UPDATE/DELETE too, runs when ExecuteReader is called and its rows are read
' into memory at once, so several readers may stay open on one connection while other commands
' run, as the code does with Access. The "?" marks bind in order (SQLite skips those inside quoted
' literals). Access SQL that SQLite rejects is rewritten: table-qualified SET targets
' ("UPDATE ScKs SET ScKS.SzId1 = 0") lose the table name.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCommandText As String, ByVal cn As OleDbConnection)
            CommandText = sCommandText
            Connection = cn
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(tblExecute())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' Runs every statement of CommandText and returns the rows of the first one that has any.
        Friend Function tblExecute() As DataTable
            Dim tbl As DataTable = Nothing
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteReader requires an open connection.")
            End If
            Using cmd As New SqliteCommand(sSqlite(CommandText), Connection.cnSqlite)
                For Each prm As OleDbParameter In Parameters
                    cmd.Parameters.Add(New SqliteParameter With {.Value = If(prm.Value, DBNull.Value)})
                Next
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If tbl Is Nothing AndAlso rd.FieldCount > 0 Then tbl = tblRead(rd)
                    Loop While rd.NextResult()
                End Using
            End Using
            Return If(tbl, New DataTable)
        End Function

        ' Columns are named as a DataAdapter names them: a repeated name gets 1, 2, ... appended.
        ' Whole numbers come as Integer, as from Access; a column whose rows differ in type is Object.
        Private Shared Function tblRead(ByVal rd As SqliteDataReader) As DataTable
            Dim tbl As New DataTable
            Dim lstRows As New List(Of Object())
            Dim i As Integer
            Do While rd.Read()
                Dim aRow(rd.FieldCount - 1) As Object
                For i = 0 To rd.FieldCount - 1
                    aRow(i) = oValue(rd, i)
                Next
                lstRows.Add(aRow)
            Loop
            For i = 0 To rd.FieldCount - 1
                Dim sName As String = rd.GetName(i)
                Dim iNum As Integer = 0
                Do While tbl.Columns.Contains(sName & If(iNum = 0, "", iNum.ToString))
                    iNum += 1
                Loop
                Dim typCol As Type = If(rd.GetFieldType(i) Is GetType(Long), GetType(Integer), rd.GetFieldType(i))
                Dim lstTypes = lstRows.Select(Function(a) a(i)).Where(Function(o) Not IsDBNull(o)).Select(Function(o) o.GetType).Distinct.ToList
                If lstTypes.Count = 1 Then typCol = lstTypes(0)
                If lstTypes.Count > 1 Then typCol = GetType(Object)
                tbl.Columns.Add(sName & If(iNum = 0, "", iNum.ToString), typCol)
            Next
            For Each aRow As Object() In lstRows
                tbl.Rows.Add(aRow)
            Next
            tbl.AcceptChanges()
            Return tbl
        End Function

        Private Shared Function oValue(ByVal rd As SqliteDataReader, ByVal i As Integer) As Object
            Dim o As Object
            Dim dt As DateTime
            Try
                o = rd.GetValue(i)
            Catch ex As FormatException
                ' A date the code wrote as text ('yyyy/MM/dd hh:mm:ss') that the library cannot read.
                o = rd.GetString(i)
                If DateTime.TryParse(CStr(o), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) _
                    OrElse DateTime.TryParse(CStr(o), dt) Then o = dt
            End Try
            If TypeOf o Is Long AndAlso CLng(o) >= Integer.MinValue AndAlso CLng(o) <= Integer.MaxValue Then o = CInt(o)
            Return o
        End Function

        ' Access lets UPDATE name its SET targets with the table ("SET ScKs.SzId1 = 0"); SQLite wants
        ' the bare column. Quoted literals are left as they are.
        Private Shared Function sSqlite(ByVal sSql As String) As String
            Dim sOut As New Text.StringBuilder
            Dim bSet As Boolean = False
            Dim bWhere As Boolean = False
            If Not sSql.TrimStart.StartsWith("UPDATE", StringComparison.OrdinalIgnoreCase) Then Return sSql
            For Each m As Match In Regex.Matches(sSql, "'(?:[^']|'')*'?|""(?:[^""]|"""")*""?|[^'""]+")
                Dim sPart As String = m.Value
                If Not (bWhere OrElse sPart.StartsWith("'") OrElse sPart.StartsWith("""")) Then
                    Dim mWhere As Match = Regex.Match(sPart, "\bWHERE\b", RegexOptions.IgnoreCase)
                    Dim iEnd As Integer = If(mWhere.Success, mWhere.Index, sPart.Length)
                    Dim sHead As String = sPart.Substring(0, iEnd)
                    If Regex.IsMatch(sHead, "\bSET\b", RegexOptions.IgnoreCase) Then bSet = True
                    If bSet Then sHead = Regex.Replace(sHead, "(\bSET\s+|,\s*)\[?\w+\]?\.(\[?\w+\]?\s*=)", "$1$2", RegexOptions.IgnoreCase)
                    sPart = sHead & sPart.Substring(iEnd)
                    bWhere = mWhere.Success
                End If
                sOut.Append(sPart)
            Next
            Return sOut.ToString
        End Function
    End Class

End Namespace
