''' <summary>
''' The values grid (ucGrdGc: gauges per panel) and the scaler grid (ucGrdScl) in each of its modes
''' (0 the chart's scalers, 1 tolerances, 2 factors of every scaler, 3 search minimum/maximum), a
''' tab each: placed and configured on Load. On Save the tolerances are checked.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucGrdGc1 As New ucGrdGc
    Friend WithEvents ucGrdScl1 As New ucGrdScl
    Friend ucGrdSclTol As New ucGrdScl
    Friend ucGrdSclFact As New ucGrdScl
    Friend ucGrdSclSea As New ucGrdScl
    Private tabGrdGc As New TabPage

    Private Sub GcScl_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim aScl() As ucGrdScl = {ucGrdScl1, ucGrdSclTol, ucGrdSclFact, ucGrdSclSea}
        Dim asTab() As String = {lngReturnTxt(My.Settings.Lng, 77, cn), lngReturnTxt(My.Settings.Lng, 329, cn), lngReturnTxt(My.Settings.Lng, 233, cn), "Search"}
        tabGrdGc.Text = "Values"
        tabGrdGc.Controls.Add(ucGrdGc1)
        tabGroups.TabPages.Add(tabGrdGc)
        ucGrdGc1.Size = ucGrdScl1.Size
        ucGrdGc1.ucGrdGc_Configure("0;SITE_GEN_GA;SYS_PAN;1;1;Ref;Ref;;;N;N;Panel;Gauges", cn, My.Settings.Lng)
        ucGrdGc1.ucGcSetSize()
        For i As Integer = 0 To 3
            tabGroups.TabPages.Add(asTab(i), asTab(i))
            tabGroups.TabPages(asTab(i)).Controls.Add(aScl(i))
            aScl(i).ucScl_Configure(i, aScl(i).Width, aScl(i).Height, asTab(i), 1, i = 2, cn, My.Settings.Lng)
            aScl(i).ucSclSetSize()
        Next
    End Sub

    Private Sub GcScl_Save() Handles Me.RecordSaving
        Dim sErr As String = ucGrdSclTol.sGrdScl_ValidateForSave()
        If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Critical, My.Settings.Lng_Error)
    End Sub
End Class
