' Shared compile-time constants for the whole program: column positions in several grids, slot
' positions in arrays, numeric codes for save modes and value types, one-letter unit codes, panel
' lists and section numbers. There is no state and no code, so nothing depends on call order.
' Several groups line up through their values. The five per-size column blocks of grdKsDtl are
' each 20 wide, the same as pub_co_MaxSz. The grdTmMt size columns end at 5 plus 20. Changing the
' size limit therefore means moving those offsets too.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basConst
    '=====EMBSysConst
    Public Const pub_co_MaxSz As Integer = 20
    Public Const pub_co_MaxColColWay As Integer = 20
    '======================================

    '=====Save nature
    Public Const coISave As Integer = 1
    ''' <summary>
    ''' Save modes are numbered from 1, not 0, so a zero value matches none of them.
    ''' </summary>
    Public Const coISaveAs As Integer = 2
    Public Const coISaveCopy As Integer = 3
    Public Const coISaveCopyGrade As Integer = 4

    '=====GmtDescrInfo
    Public Const coGcTypeInf_YesNo As Integer = 0
    ''' <summary>
    ''' Value-type codes run 0 to 3, so a check for a valid code covers exactly that range.
    ''' </summary>
    Public Const coGcTypeInf_Number As Integer = 1
    Public Const coGcTypeInf_String As Integer = 2
    Public Const coGcTypeInf_Date As Integer = 3
    '======================================


    '===== Define position of each column in grdKnitStrDtl Grid
    Public Const pub_co_grdKsDtl_Pan As Integer = 0 'Panel
    Public Const pub_co_grdKsDtl_SectNo As Integer = 1
    Public Const pub_co_grdKsDtl_Seq As Integer = 2
    Public Const pub_co_grdKsDtl_Scl As Integer = 3
    Public Const pub_co_grdKsDtl_SclSub As Integer = 4
    Public Const pub_co_grdKsDtl_SclMix As Integer = 5
    Public Const pub_co_grdKsDtl_GraLen As Integer = 6
    Public Const pub_co_grdKsDtl_GraWid As Integer = 7
    ''' <summary>
    ''' Each per-size block starts where the one before it ends. For example, 8 plus 20 columns
    ''' gives 28, the first length column. With size offset k counted from 0, the third size (k = 2)
    ''' has its width in column 10 and its length in column 30.
    ''' </summary>
    Public Const pub_co_grdKsDtl_1stWid As Integer = 8    '8-27
    Public Const pub_co_grdKsDtl_1stLen As Integer = 28   '28-47
    Public Const pub_co_grdKsDtl_TxtAbove As Integer = 48 '48-67
    Public Const pub_co_grdKsDtl_TxtSide As Integer = 68  '68-87
    Public Const pub_co_grdKsDtl_TxtBelow As Integer = 88 '88-107
    Public Const pub_co_grdKsDtl_TxtBlank As String = "CDWABLANK"
    ''' <summary>
    ''' The count of 4 must agree with the four '#'-separated names in pub_co_Func_ExtKsTm_Pan and
    ''' the four ';'-separated codes in pub_co_Func_ExtKsTm_PanRef. The lists pair up by position,
    ''' so "Sleeve" matches "S1". Adding a panel means editing all three together.
    ''' </summary>
    Public Const pub_co_Func_ExtKsTm_NumPan As Integer = 4
    Public Const pub_co_Func_ExtKsTm_Pan As String = "Default#Sleeve#Front#Back"
    Public Const pub_co_Func_ExtKsTm_PanRef As String = "DF;S1;F1;B1"
    '=====================================

    '===== grdKsStr: define Position of Such Column
    Public Const pub_co_grdStr_Opt As Integer = 0
    Public Const pub_co_grdStr_OutRpt As Integer = 1
    Public Const pub_co_grdStr_InRpt As Integer = 2
    Public Const pub_co_grdStr_Cou As Integer = 3
    Public Const pub_co_grdStr_Clr As Integer = 4
    Public Const pub_co_grdStr_Blank As Integer = 5
    ''' <summary>
    ''' Last points at the trailing blank column 5, while LastWithData stops at 4. Loops over real
    ''' cell data should end at LastWithData.
    ''' </summary>
    Public Const pub_co_grdStr_Last As Integer = 5 'blank
    Public Const pub_co_grdStr_LastWithData As Integer = 4

    '=== Structure for extracting data in grd Count
    Public Const pub_co_sCouItem_Tot As Integer = 0
    Public Const pub_co_sCouItem_Rav As Integer = 1
    Public Const pub_co_sCouItem_AUA As Integer = 2
    Public Const pub_co_sCouItem_BUA As Integer = 3
    Public Const pub_co_sCouItem_TW As Integer = 4
    Public Const pub_co_sCouItem_Rib As Integer = 5
    ''' <summary>
    ''' The highest item index is 5, so an array declared up to this bound holds six counts, Tot
    ''' through Rib.
    ''' </summary>
    Public Const pub_co_sCouItem_Last As Integer = 5
    '================

    'To Set Position of Column inside grdScaleMeasure grid
    Public Const pub_co_grdKsScl_Posn As Integer = 0
    Public Const pub_co_grdKsScl_Scl As Integer = 1
    Public Const pub_co_grdKsScl_Descr As Integer = 2
    Public Const pub_co_grdKsScl_ScrSclSite As Integer = 3
    Public Const pub_co_grdKsScl_PrtSclSite As Integer = 4
    Public Const pub_co_grdKsScl_PrtPfx As Integer = 5
    Public Const pub_co_grdKsScl_PrtSfx As Integer = 6
    Public Const pub_co_grdKsScl_Ref As Integer = 7
    ''' <summary>
    ''' LastEmptyCol has the same value, 7, as Ref, so both name the same column.
    ''' </summary>
    Public Const pub_co_grdKsScl_LastEmptyCol As Integer = 7

    '-------  KsComm Comment -------
    Public Const pub_co_KsComm_AbPrtHdr As Integer = 0
    Public Const pub_co_KsComm_BlPrtHdr As Integer = 1
    Public Const pub_co_KsComm_AbFash As Integer = 2
    Public Const pub_co_KsComm_BlFash As Integer = 3
    Public Const pub_co_KsComm_FinMethod As Integer = 4
    '------------------------------
    '=====InHouse Size Scale 
    Public Const pub_co_InH_ScKs_GrmTypeID As Integer = 0
    Public Const pub_co_InH_ScKs_GrmDescr As Integer = 1
    Public Const pub_co_InH_ScKs_GrmDescrID As Integer = 2
    Public Const pub_co_InH_ScKs_FbID As Integer = 3
    Public Const pub_co_InH_ScKs_Sz As Integer = 4 'Next Column In Grid or Recset
    ''' <summary>
    ''' MaxSize has the same value as Sz, 4, the column where size data begins after the four
    ''' leading ID and description columns.
    ''' </summary>
    Public Const pub_co_InH_ScKs_MaxSize As Integer = 4
    '======================================

    '====== Cutt Wid & Cutt Len: 3 kinds of Letter
    Public Const pub_co_UnitWid_NDL As String = "N" 'Normal Wid
    ''' <summary>
    ''' Width unit letters: N for normal, M for mixed scale, L, and F, which a cutting section with
    ''' a set width uses in place of N.
    ''' </summary>
    Public Const pub_co_UnitWid_NDLHALF As String = "M" 'Mix Scale
    Public Const pub_co_UnitWid_LEAD As String = "L"
    'Cutting_Section with specific wid- Cut Wid on knitting structure becomes  "F" or "f" and no longer "N" or "n"
    Public Const pub_co_UnitWid_LEADFULL As String = "F"

    ''' <summary>
    ''' Length unit letters: C for the actual course length and R for a cutting section with a set
    ''' length.
    ''' </summary>
    Public Const pub_co_UnitLen_COU As String = "C" 'Actual Len of Course
    Public Const pub_co_UnitLen_RND As String = "R" 'Cutting_Section with specific length
    '======================================
    '-----command button----
    Public Const pub_co_cmdTxt_ShowScl As String = "SHOWSCL"
    Public Const pub_co_cmdTxt_ShowPan As String = "SHOWPAN"
    Public Const pub_co_cmdTxt_ShowNo As String = "SHOWNO"

    '------cboFash Position---------
    Public Const pub_co_cboFash_Outside As Integer = 0
    Public Const pub_co_cboFash_Center As Integer = 1
    Public Const pub_co_cboFash_Asymetric As Integer = 2
    Public Const pub_co_cboFash_SpecialMarks As Integer = 3


    '---------ksFash Position--------
    Public Const pub_co_ksFash_DispFash1 As Integer = 0
    Public Const pub_co_ksFash_DispFash2 As Integer = 1
    Public Const pub_co_ksFash_F1 As Integer = 2
    Public Const pub_co_ksFash_C1 As Integer = 3
    Public Const pub_co_ksFash_F2 As Integer = 4
    Public Const pub_co_ksFash_C2 As Integer = 5


    '-------GcsGrp-------
    Public Const pub_co_GcGrp_SingleRow_GrdNo As Integer = 0
    Public Const pub_co_GcGrp_SingleRow_GcId As Integer = 1
    Public Const pub_co_GcGrp_SingleRow_GcRef As Integer = 2
    Public Const pub_co_GcGrp_SingleRow_GcMk6Info As Integer = 3
    Public Const pub_co_GcGrp_SingleRow_FirstData As Integer = 4 'Actual data from 4th position

    'Position of the 1st and 2nd item in the array(RsRtParam)
    Public Const pub_co_RsRtParam_EditAction As Integer = 0
    Public Const pub_co_RsRtParam_Row As Integer = 1

    'To Set Position of Column inside grdTmMt grid 'Position
    Public Const pub_co_grdTmMt_PanRef As Integer = 0
    Public Const pub_co_grdTmMt_TmMachID As Integer = 1
    Public Const pub_co_grdTmMt_Seq As Integer = 2
    Public Const pub_co_grdTmMt_SectNo As Integer = 3
    Public Const pub_co_grdTmMt_CalcItemRef As Integer = 4
    ''' <summary>
    ''' Size columns begin at 5. Adding 20 sizes gives 25, the Max value.
    ''' </summary>
    Public Const pub_co_grdTmMt_1stSize As Integer = 5
    Public Const pub_co_grdTmMt_Max As Integer = 25


    'Floating Knitting Row
    Public Const pub_co_FloKnit_MaxReg As Integer = 5 '5 regular lines for comments
    Public Const pub_co_FloKnit_MaxFunc As Integer = 14 '14 Existing lines RibNec; GingExch; etc 
    Public Const pub_co_FloKnit_MaxLine As Integer = 300


    '-----No and Section
    Public Const pub_co_NoSectF1B1_1_SetOn As Integer = 1
    Public Const pub_co_NoSectF1B1_2_TurnedWelt As Integer = 2
    Public Const pub_co_NoSectF1B1_3_PanelFirstStraight As Integer = 3
    ''' <summary>
    ''' The name prefixes and the values do not follow the same order here. Hip, listed fourth, has
    ''' the value 5, and Waist, listed fifth, has 4. Code should use the constants, not the name
    ''' order.
    ''' </summary>
    Public Const pub_co_NoSectF1B1_4_Hip As Integer = 5
    Public Const pub_co_NoSectF1B1_5_Waist As Integer = 4
    Public Const pub_co_NoSectF1B1_6_WidNarBUA As Integer = 6
    Public Const pub_co_NoSectF1B1_7_StraightBUA As Integer = 7
    Public Const pub_co_NoSectF1B1_8_Ua As Integer = 8
    Public Const pub_co_NoSectF1B1_9_PoAtUa As Integer = 9
    Public Const pub_co_NoSectF1B1_10_AboveUa As Integer = 10
    '----------- Use By Update Struc in Screen V3------
    Public Const pub_co_NoSectS1_1_SetOn As Integer = 1
    Public Const pub_co_NoSectS1_2_TurnedWelt As Integer = 2
    Public Const pub_co_NoSectS1_3_PanelFirstStraight As Integer = 3
    Public Const pub_co_NoSectS1_4_WristWid As Integer = 4
    Public Const pub_co_NoSectS1_5_ElbowWid As Integer = 5
    Public Const pub_co_NoSectS1_6_ElbowStraight As Integer = 6
    Public Const pub_co_NoSectS1_7_WidNarBUA As Integer = 7
    Public Const pub_co_NoSectS1_8_StraightBUA As Integer = 8
    Public Const pub_co_NoSectS1_9_Ua As Integer = 9
    Public Const pub_co_NoSectS1_10_PoAtUa As Integer = 10
    Public Const pub_co_NoSectS1_11_AboveUa As Integer = 11

    ''' <summary>
    ''' The maximum matches the highest S1 number, 11, which is above the F1B1 maximum of 10.
    ''' </summary>
    Public Const pub_co_NoSectMax As Integer = 11
    '----------- Use By Edit Struc in Screen V3------END
    Public Const pub_co_NoSectTotal As Integer = 0

    Public Const pub_co_grdKsStrPan_PanRef As Integer = 0
    Public Const pub_co_grdKsStrPan_PanDescr As Integer = 1
    Public Const pub_co_grdKsStrPan_PanPos As Integer = 2
    Public Const pub_co_grdKsStrPan_Str As Integer = 3
    Public Const pub_co_grdKsStrPan_IncRd As Integer = 4

    Public Const pub_co_grdKsStrPan_AnchPos As Integer = 5
    Public Const pub_co_grdKsStrPan_Clrway As Integer = 6
    ''' <summary>
    ''' Last has the same value as Clrway, 6, the final column of grdKsStrPan.
    ''' </summary>
    Public Const pub_co_grdKsStrPan_Last As Integer = 6

End Module
