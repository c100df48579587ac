''' <summary>
''' The values grid (ucGrdGc: gauges per panel) and the scaler grid (ucGrdScl, scaler group mode),
''' a tab each: placed and configured on Load. Their events are wired here.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucGrdGc1 As New ucGrdGc
    Friend WithEvents ucGrdScl1 As New ucGrdScl
    Private tabGrdGc As New TabPage
    Private tabGrdScl As New TabPage

    Private Sub GcScl_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tabGrdGc.Text = "Values"
        tabGrdScl.Text = lngReturnTxt(My.Settings.Lng, 77, cn)
        tabGrdGc.Controls.Add(ucGrdGc1)
        tabGrdScl.Controls.Add(ucGrdScl1)
        tabGroups.TabPages.AddRange(New TabPage() {tabGrdGc, tabGrdScl})
        ucGrdGc1.ucGrdGc_Configure("0;SITE_GEN_GA;SYS_PAN;1;1;Ref;Ref;;;N;N;Panel;Gauges", cn, My.Settings.Lng)
        ucGrdGc1.ucGcSetSize()
        ucGrdScl1.ucScl_Configure(0, ucGrdScl1.Width, ucGrdScl1.Height, lngReturnTxt(My.Settings.Lng, 77, cn), 0, False, cn, My.Settings.Lng)
        ucGrdScl1.ucSclSetSize()
    End Sub
End Class
