Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' CyveVio's database is the file named by My.Settings.DbPath (blank: CyveVio.db in
''' LocalApplicationData\BRASAZA\CyveVio).
''' </summary>
Module basDb

    ''' <summary>
    ''' Returns an open connection to the database. A missing file is first created from the schema
    ''' and system rows shipped with the program (Schema.sql).
    ''' </summary>
    Public Function cnOpenDb() As OleDbConnection
        Dim sFile As String = My.Settings.DbPath
        Dim bNew As Boolean
        Dim iPos As Integer
        Dim cn As OleDbConnection
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        If sFile = "" Then
            sFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\CyveVio\CyveVio.db"
        End If
        bNew = Not IO.File.Exists(sFile)
        If bNew Then
            ' The folder is all before the last separator, "\" or "/".
            iPos = Math.Max(InStrRev(sFile, "\"), InStrRev(sFile, "/"))
            If iPos > 1 Then IO.Directory.CreateDirectory(Left(sFile, iPos - 1))
            ' An empty file is an empty database.
            IO.File.Create(sFile).Close()
        End If
        cn = New OleDbConnection("Data Source=" & sFile)
        cn.Open()
        If bNew Then
            Using sr As New IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Schema.sql"))
                cmd = New OleDbCommand(sr.ReadToEnd, cn)
            End Using
            dr = cmd.ExecuteReader
            dr.Close()
        End If
        Return cn
    End Function

End Module
