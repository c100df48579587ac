Imports C1.Win.C1TrueDBGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

    '------------------------------------------
    'ucGcGrp_Edit
    'for viewing and editing the groupings for a Grouping Control
    '   Notes: I need to access ucGcSelEdit

    '======================================================================
    '---- Declarations (Part 1 of 5)
    '======================================================================
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grdGcGrpSz As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents grdGcGrpPan As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents grdGcGrp As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents grdTxt As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents panButSel As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSave As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSavePrev As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSaveNext As C1.Win.C1Input.C1Button
    Friend WithEvents lblSel As C1.Win.C1Input.C1Label
    Friend WithEvents grdSel As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents lblYItem As C1.Win.C1Input.C1Label
    Friend WithEvents grdYItem As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents cmdClearSel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdAuto As C1.Win.C1Input.C1Button

    'Defines events
    Public Event ucGcGrp_Open As ucGcGrp_OpenEventHandler
    Public Event ucGcGrp_Close As ucGcGrp_CloseEventHandler

    'Public variables
    Public pub_Gc() As struc_Gc = New struc_Gc(0) {}    'The Gc to be viewed/edited; 0 if nothing selected
    Private pub_sGrdSelKeys As String = "" 'The concatenated list of ID's to view/edit in grdSel
    Public pub_sGrdGcGrpOpt() As String = New String(0) {}     'Options for the grids loaded from RecGrp
    Public pub_iNumNormal As Integer = 0  'For open
    Public pub_iNum_Pan As Integer = 0
    Public pub_iNum_Sz As Integer = 0
    Public pub_bLoadedSel As Boolean = False
    Public pub_iGrdForSel As Integer    'The grid we are getting the list to edit from. Es: co_grdGcGrpLvl, co_grdGrpGcGrp
    Public pub_iGc_Row As Integer       'The row in grdGcLvl for Gc listed on pub_Gc(0)
    ''' <summary>
    ''' -2 matches no real row index, so the first row met never equals this starting value.
    ''' </summary>
    Public pub_grdYItem_LastRow As Integer = -2
    Public pub_grdYItem_Row As Integer = -2
    Public pub_grdYItem_NoRowChange As Integer = 0
    Public pub_cn As OleDb.OleDbConnection
    Public pub_bReadOnlyFull As Boolean

    'Private variables
    Private Const co_GrdGcGrp As Integer = 0
    Private Const co_GrdGcGrpSz As Integer = 1
    Private Const co_GrdGcGrpPan As Integer = 2

    'Constants used for the array pub_sGrdGcGrpOpt
    Private Const co_GrdGcGrpOpt_Func As Integer = 0
    Private Const co_GrdGcGrpSzHead As Integer = 1
    Private Const co_GrdGcGrpPanHead As Integer = 2
    ''' <summary>
    ''' Kept as strings because the option array holds strings and is compared against these.
    ''' </summary>
    Private Const co_GrdGcGrpOpt_Dflt As String = "0"
    ''' <summary>
    ''' Shares index 3 with co_GrdGcGrpOpt_GrpRef, so both name the same slot of pub_sGrdGcGrpOpt.
    ''' </summary>
    Private Const co_GrdGcGrpOpt_Dflt_GcRef As Integer = 3
    Private Const co_GrdGcGrpOpt_Grp As String = "1"
    Private Const co_GrdGcGrpOpt_GrpRef As Integer = 3
    Private Const co_GrdGcGrpOpt_Dvn As Integer = 4
    ''' <summary>
    ''' Equals the highest option index (co_GrdGcGrpOpt_Dvn), while pub_sGrdGcGrpOpt starts with one
    ''' element, so it must be resized to this bound before indices 1 to 4 are read or written.
    ''' </summary>
    Private Const co_GrdGcGrpOpt_Max As Integer = 4

    'Constants used for the Tab grdTxt
    Private Const co_Grd_Pos As Integer = 0
    Private Const co_Grd_Item As Integer = 1
    Private Const co_Grd_Descr As Integer = 2
    Private Const co_Grd_Inherit As Integer = 3
    Private Const co_Grd_Info As Integer = 4

    ''' <summary>
    ''' Column positions in grdYItem; these must stay in step with the grid's column order.
    ''' </summary>
    Private Const co_grdYItem_GcItemID As Integer = 0
    Private Const co_grdYItem_Code As Integer = 1
    Private Const co_grdYItem_Descr As Integer = 2
    Private Const co_grdYItem_SelIDCode As Integer = 3
    Private Const co_grdYItem_SelDescr As Integer = 4

    Public Event ucGcGrpTabChange As ucGcGrpTabChangeEventHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is only created when the designer adds a component, so it may be Nothing
            ' here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In the Finally block so the base class is disposed even if disposing components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
