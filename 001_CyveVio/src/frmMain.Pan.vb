''' <summary>
''' The chart's panel grid (ucGrdPan), on its own tab: configured once on Load (panels, starts,
''' routes, gauges and the division's fabrics), loaded for every record shown and saved with it
''' (PanRef). Its events are wired here.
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

    Private Sub Pan_Save() Handles Me.RecordSaving
        ucGrdPan1.grdPan_Save(iScID, "SC", cn)
    End Sub

    ''' <summary>
    ''' A click on the headings that the user confirmed calls for the chart's panels: the user gives
    ''' their Refs, ";"-separated, in place of the diagram (a form this program lacks).
    ''' </summary>
    Private Sub ucGrdPan1_HeadClick(ByVal sender As Object, ByVal e As EventArgs) Handles ucGrdPan1.ucGrdPan_grdPan_HeadClick
        Dim sPan As String = InputBox(lngReturnTxt(My.Settings.Lng, 454, cn), tabGrdPan.Text, ucGrdPan1.grdPan_Get_Refs())
        If sPan = "" Then Exit Sub
        ucGrdPan1.grdPan_bUpdatePanels(sPan, cn)
        ucGrdPan1_Changed(sender, e)
    End Sub

    ''' <summary>
    ''' The panels given, or a Yes to the edit question: the chart's panels change, as picking a
    ''' division changes the chart.
    ''' </summary>
    Private Sub ucGrdPan1_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles ucGrdPan1.ucGrdPan_grdPan_NoInherit
        ucMov1.Tag = lngReturnTxt(My.Settings.Lng, 462, cn)
        ucStdCmd1.ucStdCmdState("Maintain", 2)
    End Sub

    ''' <summary>A top-stitch fabric with its default stitch length was entered on the current row.</summary>
    Private Sub ucGrdPan1_FbStLenDescr_Update(ByVal sender As Object, ByVal e As EventArgs) Handles ucGrdPan1.ucGrdPan_grdPan_FbStLenDescr_Update
        ucGrdPan1.grdPan_FbStLenDescr_Update(cn)
        ucGrdPan1_Changed(sender, e)
    End Sub
End Class
