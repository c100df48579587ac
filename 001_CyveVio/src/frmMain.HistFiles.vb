''' <summary>
''' The chart's history (ucHist) and attached files (ucFiles), a tab each: placed on Load, loaded for
''' every record shown. Their events are wired here: new history entries are written as the shipped
''' user (no login sets another), history prints through the print dialog, and files are added,
''' renamed and removed as AddFile rows of the chart.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucHist1 As New ucHist
    Friend WithEvents ucFiles1 As New ucFiles
    Private tabHist As New TabPage
    Private tabFiles As New TabPage
    Private Const co_iUsrID As Integer = 1

    Private Sub HistFiles_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tabHist.Controls.Add(ucHist1)
        tabFiles.Controls.Add(ucFiles1)
        tabGroups.TabPages.AddRange(New TabPage() {tabHist, tabFiles})
    End Sub

    Private Sub HistFiles_Show() Handles Me.RecordShown
        Dim sRights As String = sSecItems(co_sArea, sUsrSec)
        tabHist.Text = ucHist1.sHistLoad("SC", iScID.ToString, bSecOpt(sRights, "M"), bSecOpt(sRights, "P"), cn, My.Settings.Lng)
        tabFiles.Text = ucFiles1.sfileLoad("SC", iScID, sScRef, bSecOpt(sRights, "M"), cn, My.Settings.Lng)
    End Sub

    ''' <summary>Runs sSql (parameters in order) and shows the record's tabs again.</summary>
    Private Sub HistFiles_Write(ByVal sSql As String, ByVal ParamArray aValues() As Object)
        Dim cmd As New OleDb.OleDbCommand(sSql, cn)
        For Each oValue As Object In aValues
            cmd.Parameters.AddWithValue("?", oValue)
        Next
        cmd.ExecuteReader.Close()
        HistFiles_Show()
    End Sub

    Private Sub ucHist1_New(ByVal sender As Object, ByVal e As EventArgs) Handles ucHist1.ucHist_HistNew_Click
        Dim sText As String = InputBox(lngReturnTxtStrTag(My.Settings.Lng, "Add", cn), tabHist.Text)
        If sText = "" Or iScID = 0 Then Exit Sub
        HistFiles_Write("INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) VALUES ('SC', ?, ?, ?, ?, ?)", _
            iScID, Format(Now, "yyyy/MM/dd HH:mm:ss"), co_iUsrID, sScRef, sText)
    End Sub

    ''' <summary>All entries, each as date, initials, previous reference, then its text.</summary>
    Private Sub ucHist1_Print(ByVal sender As Object, ByVal e As EventArgs) Handles ucHist1.ucHist_Print_Click
        Dim sText As String = ""
        With ucHist1.grdHist
            For i As Integer = 0 To .RowCount - 1
                sText = sText & .Item(i, 0).ToString & "  " & .Item(i, 2).ToString & "  " & .Item(i, 3).ToString & vbNewLine & .Item(i, 4).ToString & vbNewLine & vbNewLine
            Next
        End With
        HistPrint(sText)
    End Sub

    ''' <summary>The control hands the entry's text over in its Tag.</summary>
    Private Sub ucHist1_PrintSingle(ByVal sender As Object, ByVal e As EventArgs) Handles ucHist1.ucHist_Print_Single_Click
        HistPrint(ucHist1.Tag.ToString)
    End Sub

    Private Sub HistPrint(ByVal sText As String)
        Dim doc As New Printing.PrintDocument
        AddHandler doc.PrintPage, Sub(s As Object, pe As Printing.PrintPageEventArgs) pe.Graphics.DrawString(sText, Font, Brushes.Black, pe.MarginBounds)
        Using dlg As New PrintDialog
            dlg.Document = doc
            If dlg.ShowDialog(Me) = DialogResult.OK Then doc.Print()
        End Using
    End Sub

    Private Sub ucFiles1_New(ByVal sender As Object, ByVal e As EventArgs) Handles ucFiles1.ucFiles_FilesNew_Click
        Using dlg As New OpenFileDialog
            If dlg.ShowDialog(Me) <> DialogResult.OK Or iScID = 0 Then Exit Sub
            HistFiles_Write("INSERT INTO AddFile (GrmCmp, GrmCmpID, Descr, FileName, UpdTime) VALUES ('SC', ?, ?, ?, ?)", _
                iScID, IO.Path.GetFileName(dlg.FileName), dlg.FileName, Format(Now, "yyyy/MM/dd HH:mm:ss"))
        End Using
    End Sub

    Private Sub ucFiles1_Edit(ByVal sender As Object, ByVal e As EventArgs) Handles ucFiles1.ucFiles_FilesEdit_Click
        Dim sDescr As String = InputBox(lngReturnTxt(My.Settings.Lng, 213, cn), tabFiles.Text, ucFiles1.sGetgrdFilesDescr())
        If sDescr <> "" Then HistFiles_Write("UPDATE AddFile SET Descr = ? WHERE AddFileID = ?", sDescr, ucFiles1.iGetgrdFilesAddFileID())
    End Sub

    Private Sub ucFiles1_Del(ByVal sender As Object, ByVal e As EventArgs) Handles ucFiles1.ucFiles_FilesDel_Click
        HistFiles_Write("DELETE FROM AddFile WHERE AddFileID = ?", ucFiles1.iGetgrdFilesAddFileID())
    End Sub
End Class
