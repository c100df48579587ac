' Provides a reusable strip of command buttons (save, save with history, save as, copy, delete,
' print preview, print, close) that a host form configures and listens to. SecCmd must run first:
' it sets localized tooltips, reads the area's allowed options from the Gc/GcItem tables, combines
' them with the user's rights to decide which buttons are visible, and leaves everything but Close
' disabled. The host then calls ucStdCmdState, or the individual Set_ methods, to enable buttons
' as the edit mode changes. Each button click is passed on as one of the public events.
Imports System
Imports System.Data.OleDb

Public Class ucStdCmd

#Region "Event Declarations"
    ''' <summary>
    ''' Every event carries bExit: the click handlers pass False on a single click and True on a
    ''' double click, except cmdPrtDirect, which only has a Click handler.
    ''' </summary>
    Public Event ucStdCmdClose(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdSave(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdSaveHist(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdSaveAs(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdSaveCopy(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdDelete(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdPrint(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
    Public Event ucStdCmdPrintDirect(ByVal Sender As System.Object, ByVal e As System.EventArgs, ByVal bExit As Boolean)
#End Region

    Private Sub ucStdCmd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' sOptArea selects both the GcItem row and the user's section, sOpt "Add" suppresses every
    ''' extra button, sUsrSec is the user's security string and cn must already be open because
    ''' commands are run on it directly.
    ''' </summary>
    Public Sub SecCmd(ByVal sOptArea As String, ByVal sOpt As String, ByRef sUsrSec As String, ByRef cn As OleDb.OleDbConnection, Optional ByVal sLng As String = "GBR")
        'written for ucStdCmd
        '-based on SecOpt() and SecLvl()
        '==================================

        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim bSaveHist As Boolean
        Dim bSaveAs As Boolean
        Dim bDelete As Boolean
        Dim bPrint As Boolean
        Dim bSaveCopy As Boolean
        Dim sTmpSec As String
        Dim iAreaID As Integer
        Dim sAreaSec As String = ""
        Dim sSql As String

        'language
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If
        ' Tooltips are looked up with sLng itself, not with the setting, so they follow the
        ' argument even when the setting was left unchanged.
        C1SuperTooltip1.SetToolTip(cmdSave, lngReturnTxtStrTag(sLng, "Save", cn))
        C1SuperTooltip1.SetToolTip(cmdSaveHist, lngReturnTxtStrTag(sLng, "SaveWithHistory", cn))
        C1SuperTooltip1.SetToolTip(cmdSaveAs, lngReturnTxtStrTag(sLng, "SaveAs", cn))
        C1SuperTooltip1.SetToolTip(cmdSaveCopy, lngReturnTxtStrTag(sLng, "Copy", cn))
        C1SuperTooltip1.SetToolTip(cmdDelete, lngReturnTxtStrTag(sLng, "Delete", cn))
        C1SuperTooltip1.SetToolTip(cmdPrint, lngReturnTxtStrTag(sLng, "PrintPreview", cn))
        C1SuperTooltip1.SetToolTip(cmdPrtDirect, lngReturnTxtStrTag(sLng, "Print", cn))
        C1SuperTooltip1.SetToolTip(cmdClose, lngReturnTxtStrTag(sLng, "Close", cn))

        'reset
        cmdClose.Visible = False
        cmdDelete.Visible = False
        cmdPrint.Visible = False
        cmdPrtDirect.Visible = False
        cmdSave.Visible = False
        cmdSaveAs.Visible = False
        cmdSaveCopy.Visible = False
        cmdSaveHist.Visible = False

        'default
        bSaveHist = False
        bDelete = False

        bDelete = False
        ' Save As and Copy are allowed by default, while history, delete and print (still False as
        ' a new Boolean) must be granted by the area string.
        bSaveAs = True
        bSaveCopy = True

        '+++get section from Gc
        '======================
        sSql = "SELECT Gc.GcID " & _
                "FROM Gc " & _
                "WHERE Gc.Ref = 'SYS_SECAREA'"

        cmd = New OleDb.OleDbCommand(sSql, cn)
        dr = cmd.ExecuteReader
        ' With no SYS_SECAREA row, sAreaSec stays empty and no area letter below matches. If
        ' several rows exist, the loop keeps the last GcID.
        If dr.HasRows Then
            While dr.Read
                iAreaID = dr(0)        'AreaID
            End While
            dr.Close()
            sSql = "SELECT GcItem.MK6Info " & _
                   "FROM GcItem " & _
                   "WHERE GcItem.Ref = ?" & " AND GcItem.GcID = " & iAreaID.ToString
            cmd = New OleDb.OleDbCommand(sSql, cn)
            ' If() turns a Nothing area name into an empty string so the parameter always has a
            ' value. Only the last matching MK6Info row is kept.
            cmd.Parameters.AddWithValue("?", If(sOptArea, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                sAreaSec = dr(0)        'Options for definition
            End While

        End If
        ' Closes whichever reader is still open: the GcItem reader when the first query had rows,
        ' otherwise the empty Gc reader.
        dr.Close()
        '++++++++++++++++++++++++++++++++++++

        'use section, general
        sTmpSec = sSecItems(sOptArea, sUsrSec)

        'check general options
        If InStr(sAreaSec, "H") > 0 Then
            bSaveHist = True
        End If
        If InStr(sAreaSec, "D") > 0 Then
            bDelete = True
        End If
        If InStr(sAreaSec, "P") > 0 Then
            bPrint = True
        End If


        ' In Add mode there is no existing record yet, so only Save and Close can appear, whatever
        ' the area string allowed.
        If sOpt = "Add" Then
            'default
            bSaveAs = False
            bSaveCopy = False
            bDelete = False
            bSaveHist = False
            bPrint = False
        End If

        '++++++++++++++++++++++++++++++++++
        If bSecOpt(sTmpSec, "A") = True Then
            cmdSave.Visible = True
            cmdSaveHist.Visible = bSaveHist
            cmdClose.Visible = True
        End If
        If bSecOpt(sTmpSec, "M") = True Then
            cmdSave.Visible = True
            cmdSaveAs.Visible = bSaveAs
            cmdSaveCopy.Visible = bSaveCopy
            cmdSaveHist.Visible = bSaveHist
            cmdClose.Visible = True
        End If
        If bSecOpt(sTmpSec, "D") = True Then
            cmdDelete.Visible = bDelete
            cmdClose.Visible = True
        End If
        If bSecOpt(sTmpSec, "V") = True Then
            cmdClose.Visible = True
        End If
        If bSecOpt(sTmpSec, "P") = True Then
            cmdPrint.Visible = bPrint
            cmdClose.Visible = True
        End If
        ' Visibility and enabling are kept apart: after setup only Close works until ucStdCmdState
        ' or a Set_ method enables the rest for the current mode.
        cmdClose.Enabled = True
        cmdDelete.Enabled = False
        cmdPrint.Enabled = False
        cmdPrtDirect.Enabled = False
        cmdSave.Enabled = False
        cmdSaveAs.Enabled = False
        cmdSaveCopy.Enabled = False
        cmdSaveHist.Enabled = False

    End Sub
    ''' <summary>
    ''' sFunc must match the case exactly. Case 1 with anything but "Add" and case 2 with anything
    ''' but "Maintain" change nothing. Enabling a hidden button has no visible effect, so SecCmd's
    ''' visibility still limits what can be used.
    ''' </summary>
    Public Sub ucStdCmdState(ByRef sFunc As String, ByVal iOpt As Integer)
        'options: 1 allow after add
        '         2 allow after maintain
        '         3 set idle after save or cancel
        Select Case iOpt
            Case 1
                If sFunc = "Add" Then
                    cmdSave.Enabled = True
                    cmdPrint.Enabled = True
                    cmdPrtDirect.Enabled = True
                End If
            Case 2
                If sFunc = "Maintain" Then
                    cmdSave.Enabled = True
                    cmdSaveHist.Enabled = True
                    cmdSaveAs.Enabled = True
                    cmdSaveCopy.Enabled = True
                    cmdDelete.Enabled = True
                    cmdPrint.Enabled = True
                    cmdPrtDirect.Enabled = True
                End If
            ' The idle state disables only the save and delete buttons. Print, direct print and
            ' Close keep their current Enabled state.
            Case 3
                cmdSave.Enabled = False
                cmdSaveHist.Enabled = False
                cmdSaveAs.Enabled = False
                cmdSaveCopy.Enabled = False
                cmdDelete.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' The Set_ methods take Object and rely on implicit conversion to Boolean, so a value that
    ''' cannot convert throws at run time.
    ''' </summary>
    Public Sub Set_cmdClose_Enabled(ByVal bStatus As Object)
        Me.cmdClose.Enabled = bStatus
    End Sub
    Public Sub Set_cmdDelete_Enabled(ByVal bStatus As Object)
        Me.cmdDelete.Enabled = bStatus
    End Sub
    Public Sub Set_cmdPrint_Enabled(ByVal bStatus As Object)
        Me.cmdPrint.Enabled = bStatus
    End Sub
    ''' <summary>
    ''' Both Set_cmdPrtSetup_Enabled and Set_cmdPrtDirect_Enabled act on the same cmdPrtDirect
    ''' button.
    ''' </summary>
    Public Sub Set_cmdPrtSetup_Enabled(ByVal bStatus As Object)
        Me.cmdPrtDirect.Enabled = bStatus
    End Sub
    Public Sub Set_cmdPrtDirect_Enabled(ByVal bStatus As Object)
        Me.cmdPrtDirect.Enabled = bStatus
    End Sub
    Public Sub Set_cmdSave_Enabled(ByVal bStatus As Object)
        Me.cmdSave.Enabled = bStatus
    End Sub
    Public Sub Set_cmdSaveAs_Enabled(ByVal bStatus As Object)
        Me.cmdSaveAs.Enabled = bStatus
    End Sub
    Public Sub Set_cmdSaveCopy_Enabled(ByVal bStatus As Object)
        Me.cmdSaveCopy.Enabled = bStatus
    End Sub
    Public Sub Set_cmdSaveHist_Enabled(ByVal bStatus As Object)
        Me.cmdSaveHist.Enabled = bStatus
    End Sub
    Public Sub Set_cmdClose_Visible(ByVal bStatus As Object)
        Me.cmdClose.Visible = bStatus
    End Sub
    Public Sub Set_cmdDelete_Visible(ByVal bStatus As Object)
        Me.cmdDelete.Visible = bStatus
    End Sub
    Public Sub Set_cmdPrint_Visible(ByVal bStatus As Object)
        Me.cmdPrint.Visible = bStatus
    End Sub
    ''' <summary>
    ''' Set_cmdPrtSetup_Visible and Set_cmdDirect_Visible both control the cmdPrtDirect button, and
    ''' they are the only way it can become visible.
    ''' </summary>
    Public Sub Set_cmdPrtSetup_Visible(ByVal bStatus As Object)
        Me.cmdPrtDirect.Visible = bStatus
    End Sub
    Public Sub Set_cmdDirect_Visible(ByVal bStatus As Object)
        Me.cmdPrtDirect.Visible = bStatus
    End Sub
    Public Sub Set_cmdSave_Visible(ByVal bStatus As Object)
        Me.cmdSave.Visible = bStatus
    End Sub
    Public Sub Set_cmdSaveAs_Visible(ByVal bStatus As Object)
        Me.cmdSaveAs.Visible = bStatus
    End Sub
    Public Sub Set_cmdSaveCopy_Visible(ByVal bStatus As Object)
        Me.cmdSaveCopy.Visible = bStatus
    End Sub
    Public Sub Set_cmdSaveHist_Visible(ByVal bStatus As Object)
        Me.cmdSaveHist.Visible = bStatus
    End Sub

#Region "Return info"
    ''' <summary>
    ''' Lets the host read back the result of SecCmd, for example to decide whether to offer save or
    ''' print shortcuts of its own.
    ''' </summary>
    Public Function bGet_cmdSaveVisible() As Boolean
        bGet_cmdSaveVisible = Me.cmdSave.Visible
    End Function
    Public Function bGet_cmdPrintVisible() As Boolean
        bGet_cmdPrintVisible = Me.cmdPrint.Visible
    End Function
#End Region

#Region "Mouse Events"
    ''' <summary>
    ''' Me is passed as the sender so handlers see the whole control rather than the inner button,
    ''' and e is passed through from the button.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        RaiseEvent ucStdCmdClose(Me, e, False)
    End Sub
    Private Sub cmdClose_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.DoubleClick
        RaiseEvent ucStdCmdClose(Me, e, True)
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        RaiseEvent ucStdCmdSave(Me, e, False)
    End Sub
    Private Sub cmdSave_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.DoubleClick
        RaiseEvent ucStdCmdSave(Me, e, True)
    End Sub
    Private Sub cmdSaveHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveHist.Click
        RaiseEvent ucStdCmdSaveHist(Me, e, False)
    End Sub
    Private Sub cmdSaveHist_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveHist.DoubleClick
        RaiseEvent ucStdCmdSaveHist(Me, e, True)
    End Sub
    Private Sub cmdSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAs.Click
        RaiseEvent ucStdCmdSaveAs(Me, e, False)
    End Sub
    Private Sub cmdSaveAs_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAs.DoubleClick
        RaiseEvent ucStdCmdSaveAs(Me, e, True)
    End Sub
    Private Sub cmdSaveCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveCopy.Click
        RaiseEvent ucStdCmdSaveCopy(Me, e, False)
    End Sub
    Private Sub cmdSaveCopy_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveCopy.DoubleClick
        RaiseEvent ucStdCmdSaveCopy(Me, e, True)
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RaiseEvent ucStdCmdDelete(Me, e, False)
    End Sub
    Private Sub cmdDelete_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.DoubleClick
        RaiseEvent ucStdCmdDelete(Me, e, True)
    End Sub
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        RaiseEvent ucStdCmdPrint(Me, e, False)
    End Sub
    Private Sub cmdPrint_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.DoubleClick
        RaiseEvent ucStdCmdPrint(Me, e, True)
    End Sub
    ''' <summary>
    ''' Direct print passes True on a plain click, while the other single-click handlers pass False.
    ''' </summary>
    Private Sub cmdPrtDirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrtDirect.Click
        RaiseEvent ucStdCmdPrintDirect(Me, e, True)
    End Sub
#End Region
End Class
