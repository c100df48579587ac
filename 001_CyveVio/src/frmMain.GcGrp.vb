''' <summary>
''' The chart's characteristics (ucGcGrp, group "SC"), on its own tab: configured once on Load with
''' the shipped panels as panel heads, then loaded and saved with each chart, its columns following
''' the chart's sizes and panels. Its events are wired here.
''' </summary>
Partial Public Class frmMain
    Friend WithEvents ucGcGrp1 As New ucGcGrp
    Private tabGcGrp As New TabPage

    Private Sub GcGrp_SetUp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tabGcGrp.Text = "Characteristics"
        tabGcGrp.Controls.Add(ucGcGrp1)
        tabGroups.TabPages.Add(tabGcGrp)
        ucGcGrp1.grdGcGrp_Config("1;;BK#FR#SL;SC;" & sDvn("SC", sDvnSec), cn, My.Settings.Lng)
    End Sub

    ''' <summary>The number of size and of panel columns of the chart shown.</summary>
    Private iGcGrpNos As Integer
    Private iGcGrpNumPan As Integer

    ''' <summary>The columns follow the chart's sizes (ScKs) and panels (PanRef); then its values load.</summary>
    Private Sub GcGrp_Show() Handles Me.RecordShown
        Dim sInH() As String = Nothing
        Dim aScKs(0) As struc_ScKs
        Dim aPan(0) As struc_PanRef
        Dim sSz As String = ""
        Dim sPan As String = ""
        struc_ScKs_Load("0;" & iScID & ";0", sInH, aScKs, cn)
        For Each s As String In aScKs(0).sSzID
            If s <> "" Then sSz = sSz & IIf(sSz = "", "", ";") & s
        Next
        If struc_PanRef_Load(iScID & ";SC", aPan, cn) <> "" Then sPan = Split(struc_PanRef_Ref_and_Descr(aPan), "#")(0)
        iGcGrpNos = IIf(sSz = "", 0, UBound(Split(sSz, ";")) + 1)
        iGcGrpNumPan = IIf(sPan = "", 0, UBound(Split(sPan, ";")) + 1)
        ucGcGrp1.grdGcGrpSz_ChangedCols(sSz)
        ucGcGrp1.grdGcGrpPan_ChangedCols(sPan)
        ucGcGrp1.Load_GrdsWithInherit("SC;" & iScID, iGcGrpNos, iGcGrpNumPan, "", "")
    End Sub

    Private Sub GcGrp_Save() Handles Me.RecordSaving
        ucGcGrp1.save_Grds("SC", iScID, iGcGrpNos, iGcGrpNumPan, "")
    End Sub

    ''' <summary>Opening a characteristic to edit it changes the chart, as picking a division does.</summary>
    Private Sub ucGcGrp1_Open(ByVal sender As Object, ByVal e As EventArgs) Handles ucGcGrp1.ucGcGrp_Open
        ucMov1.Tag = lngReturnTxt(My.Settings.Lng, 462, cn)
        ucStdCmd1.ucStdCmdState("Maintain", 2)
    End Sub
End Class
