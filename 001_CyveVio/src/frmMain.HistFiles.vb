''' <summary>
''' The chart's history (ucHist) and attached files (ucFiles), a tab each: placed on Load, loaded for
''' every record shown. Their events are wired here.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucHist1 As New ucHist
    Friend WithEvents ucFiles1 As New ucFiles
    Private tabHist As New TabPage
    Private tabFiles As New TabPage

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
End Class
