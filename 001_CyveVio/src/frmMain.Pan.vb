''' <summary>
''' The chart's panel grid (ucGrdPan), on its own tab: configured once on Load (panels, starts,
''' routes, gauges and the division's fabrics), loaded for every record shown. Its events are wired
''' here.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucGrdPan1 As New ucGrdPan
    Private tabGrdPan As New TabPage

    Private Sub Pan_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tabGrdPan.Text = lngReturnTxt(My.Settings.Lng, 454, cn)
        tabGrdPan.Controls.Add(ucGrdPan1)
        tabGroups.TabPages.Add(tabGrdPan)
        ucGrdPan1.grdPan_Configure(0, sDvn("FB", sDvnSec), 0, cn, My.Settings.Lng)
    End Sub

    Private Sub Pan_Show() Handles Me.RecordShown
        ucGrdPan1.grdPan_Clear()
        ucGrdPan1.grdPan_iLoad(iScID, "SC", "", cn)
    End Sub
End Class
