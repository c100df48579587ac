''' <summary>
''' The selection grids (ucSelGrd: the garment components with their areas, and the security groups
''' ticked) and the size list (ucSzRef), a tab each: placed and set up on Load. Their events are
''' wired here.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucSelGrd1 As New ucSelGrd
    Friend WithEvents ucSelGrd2 As New ucSelGrd
    Friend WithEvents ucSzRef1 As New ucSzRef
    Private tabSelGrd As New TabPage
    Private tabSzRef As New TabPage

    Private Sub SelSz_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tabSzRef.Text = "Sizes"
        tabSelGrd.Text = "Areas"
        tabSzRef.Controls.Add(ucSzRef1)
        tabSelGrd.Controls.AddRange(New Control() {ucSelGrd1, ucSelGrd2})
        tabGroups.TabPages.AddRange(New TabPage() {tabSzRef, tabSelGrd})
        ucSzRef1.ucSzRef_Configure(0, "Sizes", "", cn, My.Settings.Lng)
        ucSelGrd1.Size = New Size(600, 400)
        ucSelGrd1.loadGrids(2, 0, 600, 400, False, cn)
        ucSelGrd2.SetBounds(610, 0, 300, 400)
        ucSelGrd2.loadGrids(1, 0, 300, 400, False, cn)
    End Sub
End Class
