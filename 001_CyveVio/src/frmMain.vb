''' <summary>
''' CyveVio's main window. It opens the database (basDb.cnOpenDb: the file My.Settings.DbPath names,
''' created from Schema.sql when missing) and shows one size chart (Sc) at a time. This file is the
''' frame: the record toolbar (ucStdCmd), the navigator over the size charts (ucMov) and the
''' chart's division (ucCboGc). The other controls sit on tabs, one partial file per group; each
''' creates and sets up its controls on Me.Load (the database is open by then), and follows the
''' record through the RecordShown and RecordSaving events:
'''   frmMain.HistFiles.vb  ucHist, ucFiles
'''   frmMain.SelSz.vb      ucSelGrd, ucSzRef
'''   frmMain.GcScl.vb      ucGrdGc, ucGrdScl
'''   frmMain.Pan.vb        ucGrdPan
'''   frmMain.GcGrp.vb      ucGcGrp
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>The security area of a size chart (an item of SYS_SECAREA).</summary>
    Friend Const co_sArea As String = "SC"
    ''' <summary>The navigator's list: ID, Ref, Size and Act (a chart of an inactive division is greyed).</summary>
    Private Const co_sScList As String = "SELECT Sc.ScID AS ID, Sc.Ref AS Ref, Sc.Nos AS Size, Dvn.Act AS Act " & _
        "FROM Sc INNER JOIN Dvn ON Sc.Dvn = Dvn.Ref ORDER BY Sc.Ref, Sc.Nos"

    ''' <summary>The user's rights and divisions, in basSec's form. No login sets them: all rights, the shipped division.</summary>
    Friend sUsrSec As String = "AMDVP"
    Friend sDvnSec As String = "MAIN"
    Friend cn As OleDb.OleDbConnection
    ''' <summary>The size chart shown (0 = none) and its Ref.</summary>
    Friend iScID As Integer
    Friend sScRef As String = ""
    ''' <summary>The chart's Nos and division as stored, which copy_SizeChart keys the copy on.</summary>
    Private iScNos As Integer
    Private sScDvn As String = ""

    Friend WithEvents ucStdCmd1 As New ucStdCmd
    Friend WithEvents ucMov1 As New ucMov
    Friend WithEvents ucCboGc1 As New ucCboGc
    Friend tabGroups As New TabControl

    ''' <summary>Raised once the record iScID is shown in the frame, for the groups to load it.</summary>
    Friend Event RecordShown()
    ''' <summary>Raised on Save before the frame writes the chart, for the groups to save theirs.</summary>
    Friend Event RecordSaving()

    Private bShowing As Boolean

    Public Sub New()
        Text = "CyveVio"
        ClientSize = New Size(1000, 700)
        Dim pnlTop As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        pnlTop.Controls.AddRange(New Control() {ucStdCmd1, ucMov1, ucCboGc1})
        pnlTop.SetFlowBreak(ucMov1, True)
        tabGroups.Dock = DockStyle.Fill
        Controls.AddRange(New Control() {tabGroups, pnlTop})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        cn = cnOpenDb()
        ucStdCmd1.SecCmd(co_sArea, "Maintain", sUsrSec, cn, My.Settings.Lng)
        ucCboGc1.loadCboGc(3, 0, "", False, True, "Division", "", cn, My.Settings.Lng)
        ucCboGc1.SetcboGC_Enabled(True)
        MyBase.OnLoad(e)
        ShowList(0)
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If cn IsNot Nothing Then cn.Close()
    End Sub

    ''' <summary>
    ''' Reloads the navigator and shows chart iID, or the first chart when iID is not listed. The
    ''' bar is hidden while the host selects, so ucMov raises no RowChange for it (see SetSelectedValue).
    ''' </summary>
    Friend Sub ShowList(ByVal iID As Integer)
        Dim dr As OleDb.OleDbDataReader
        Dim iFirst As Integer = 0
        Dim bListed As Boolean = False

        ucMov1.movLoad(cn, "Sc", co_sScList, My.Settings.Lng)
        dr = New OleDb.OleDbCommand(co_sScList, cn).ExecuteReader
        While dr.Read
            If iFirst = 0 Then iFirst = dr("ID")
            If dr("ID") = iID Then bListed = True
        End While
        dr.Close()
        If Not bListed Then iID = iFirst
        ucMov1.SetAllVisiable(False)
        ucMov1.SetSelectedValue(iID)
        ShowRecord(iID)
    End Sub

    ''' <summary>Shows chart iID (0 = none) in the frame, then lets the groups load it.</summary>
    Private Sub ShowRecord(ByVal iID As Integer)
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim iDvnID As Integer = 0

        iScID = iID
        sScRef = ""
        cmd = New OleDb.OleDbCommand("SELECT Sc.Ref, Dvn.DvnID, Sc.Nos, Sc.Dvn FROM Sc INNER JOIN Dvn ON Sc.Dvn = Dvn.Ref WHERE Sc.ScID = ?", cn)
        cmd.Parameters.AddWithValue("@ScID", iID)
        dr = cmd.ExecuteReader
        While dr.Read
            sScRef = dr(0).ToString
            iDvnID = dr(1)
            iScNos = dr(2)
            sScDvn = dr(3).ToString
        End While
        dr.Close()
        bShowing = True
        ucCboGc1.SetcboGC_SelectedValue(iDvnID)
        bShowing = False
        ucMov1.Tag = ""
        ucMov1.enableMovButtons()
        If iID = 0 Then
            ucStdCmd1.ucStdCmdState("Maintain", 3)
            ucStdCmd1.ucStdCmdState("Add", 1)
        Else
            ucStdCmd1.ucStdCmdState("Maintain", 2)
        End If
        RaiseEvent RecordShown()
    End Sub

    Private Sub ucMov1_RowChange(ByVal Sender As Object, ByVal e As EventArgs, ByVal iID As Integer) Handles ucMov1.ucMov_cboMov_RowChange
        ShowRecord(iID)
    End Sub

    ''' <summary>Picking another division changes the chart: the navigator asks before leaving it.</summary>
    Private Sub ucCboGc1_RowChange(ByVal sender As Object, ByVal e As EventArgs) Handles ucCboGc1.ucCboGc_RowChange
        If bShowing Or iScID = 0 Then Exit Sub
        ucMov1.Tag = lngReturnTxt(My.Settings.Lng, 462, cn)
        ucStdCmd1.ucStdCmdState("Maintain", 2)
    End Sub

    ''' <summary>
    ''' Writes the chart shown, or with none shown a new one under the Ref the user gives (none given:
    ''' nothing is written, returns False), with the sizes typed on the Sizes tab. The groups save
    ''' theirs into it, then the division picked is written.
    ''' </summary>
    Private Function bSaveSc() As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        If iScID = 0 Then
            sScRef = sAskRef("Add")
            If sScRef = "" Then Return False
            cmd = New OleDb.OleDbCommand("INSERT INTO Sc (Dvn, GrmCmp, Ref, Nos, UsrID, UpdTime, CreTime) VALUES (?, 'SC', ?, ?, ?, ?, ?)", cn)
            cmd.Parameters.AddWithValue("@Dvn", If(ucCboGc1.GetcboGC_SelectedValue > 0, ucCboGc1.GetcboGC_Text, sDvn(co_sArea, sDvnSec)))
            cmd.Parameters.AddWithValue("@Ref", sScRef)
            cmd.Parameters.AddWithValue("@Nos", ucSzRef1.ucSzRef_iGetNos())
            cmd.Parameters.AddWithValue("@UsrID", co_iUsrID)
            cmd.Parameters.AddWithValue("@UpdTime", Format(Now, "yyyy/MM/dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@CreTime", Format(Now, "yyyy/MM/dd HH:mm:ss"))
            cmd.ExecuteReader.Close()
            dr = New OleDb.OleDbCommand("SELECT MAX(ScID) FROM Sc", cn).ExecuteReader
            If dr.Read Then iScID = dr(0)
            dr.Close()
        End If
        RaiseEvent RecordSaving()
        If ucCboGc1.GetcboGC_SelectedValue > 0 Then
            cmd = New OleDb.OleDbCommand("UPDATE Sc SET Dvn = ?, UpdTime = ? WHERE ScID = ?", cn)
            cmd.Parameters.AddWithValue("@Dvn", ucCboGc1.GetcboGC_Text)
            cmd.Parameters.AddWithValue("@UpdTime", Format(Now, "yyyy/MM/dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@ScID", iScID)
            cmd.ExecuteReader.Close()
        End If
        Return True
    End Function

    ''' <summary>The Ref the user gives for the toolbar's action sTag ("" when none).</summary>
    Private Function sAskRef(ByVal sTag As String) As String
        Return InputBox(lngReturnTxt(My.Settings.Lng, 216, cn), lngReturnTxtStrTag(My.Settings.Lng, sTag, cn)).Trim
    End Function

    ''' <summary>After each save the chart is shown again, so the next edit can be saved.</summary>
    Private Sub ucStdCmd1_Save(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdSave
        If bSaveSc() Then ShowList(iScID)
        If bExit Then Close()
    End Sub

    ''' <summary>Saves, then adds a history entry as the history tab's New does.</summary>
    Private Sub ucStdCmd1_SaveHist(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdSaveHist
        If bSaveSc() Then
            ucHist1_New(Sender, e)
            ShowList(iScID)
        End If
        If bExit Then Close()
    End Sub

    ''' <summary>Saves the chart under a new Ref; its history tells the old one.</summary>
    Private Sub ucStdCmd1_SaveAs(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdSaveAs
        Dim sRef As String = sAskRef("SaveAs")
        If sRef <> "" AndAlso bSaveSc() Then
            rename_SizeChart(iScID, sScRef, sRef, co_iUsrID, cn)
            ShowList(iScID)
        End If
        If bExit Then Close()
    End Sub

    ''' <summary>Copies the chart as stored (its panels, characteristics and texts, and a history entry for the copy) and shows the copy.</summary>
    Private Sub ucStdCmd1_SaveCopy(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdSaveCopy
        Dim sRef As String = sAskRef("Copy")
        If sRef <> "" Then ShowList(copy_SizeChart(iScID, sScRef, sRef, iScNos, sScDvn, co_iUsrID, True, cn))
        If bExit Then Close()
    End Sub

    ''' <summary>Deletes the chart with what hangs from it, after the user confirms the list.</summary>
    Private Sub ucStdCmd1_Delete(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdDelete
        Dim sTxtList As String = ""
        Dim sDelList As String = ""
        If iScID > 0 Then
            delete_sOther_Items_Check(iScID, "SC", sTxtList, sDelList, cn)
            If MsgBox(lngReturnTxt(My.Settings.Lng, 81, cn) & "?" & sTxtList, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                delete_control(sDelList, cn)
                delete_Sc(iScID, cn)
                ShowList(0)
            End If
        End If
        If bExit Then Close()
    End Sub

    Private Sub ucStdCmd1_Close(ByVal Sender As Object, ByVal e As EventArgs, ByVal bExit As Boolean) Handles ucStdCmd1.ucStdCmdClose
        Close()
    End Sub

End Class
