''' <summary>
''' Many options here are Strings and must be parsed before arithmetic. A new structure holds False,
''' 0 or Nothing in every field.
''' </summary>
Public Structure struc_KsCalcMain

  Dim bAuto As Boolean

  'Body type = M:machine, X:hand
  Dim sBodyType As String

  '' 20100108 - Recode Shape for options
  Dim sSysKcShOpt_Display As String
  Dim sSysKcShOpt_Ref As String
  Dim iSysKcShOpt_Id As Integer

  'Garment position
  Dim sSysKcGarmType As String

  'NDLz SHAPE
  Dim rSysKcShRatio As Single 'Ndl shaping ratio (Ndl or Grm)
  ''' <summary>
  ''' rSysKcShNdl and rSysKcShCou are Integers despite the r prefix, so they hold whole counts only.
  ''' </summary>
  Dim rSysKcShNdl As Integer
  Dim rSysKcShCou As Integer

  Dim iSysKcF1DifWidB1 As Integer
  Dim iSysKcB1DifWidF1 As Integer
  Dim sSysKcS1FashBUA As String
  Dim sSysKcS1UseSlew As String
  Dim iSysKcWrlFashRate As Integer
  Dim sSysGenCm As String
  Dim sSysKcPanFaceTrim As String

  'BUST MARKER FOR STRUCTURE / SIZE SCALING
  Dim sSysKcSzMkPos As String

  Dim rSysKcS1AhlPct As Single
  Dim rSysKcS1AhlCM As Single


  Dim sSysKcBotToUa As String
  Dim sSysKcBotToUaVal As String
  Dim sSysKcBotWidAdj As String
  Dim sSyskcWidRndBUA As String
  Dim sSyskcWidRndAUA As String
  Dim sSysKcBdFashAua As String
  Dim rSysKcBdS1FashSeam As Single
  Dim rSysKcF1LenMov2AhFash As Single
  Dim rSysKcBdIShldSlope As Single
  Dim sSysKcF1IEnd As String
  Dim sSysKcF1ShS As String
  Dim sSysKcF1ShW As String
  ''' <summary>
  ''' This is a String, so it must be converted before use in a calculation.
  ''' </summary>
  Dim rSysKcF1WAng As String
  Dim sSysKcF1B1Swap As String
  Dim sSysKcF1Sh As String
  Dim sSysKcSdBkStr As String
  Dim sSysKcPock As String
  ''' <summary>
  ''' There are two parallel sets, sSysKcPock and sSysKcPockUp. Each has two action and position
  ''' pairs plus a MkTB field, so change both sets together.
  ''' </summary>
  Dim sSysKcPockAct1 As String
  Dim sSysKcPockAct1Pos As String
  Dim sSysKcPockAct2 As String
  Dim sSysKcPockAct2Pos As String
  Dim sSysKcPockMkTB As String
  Dim sSysKcPockUp As String
  Dim sSysKcPockUpAct1 As String
  Dim sSysKcPockUpAct1Pos As String
  Dim sSysKcPockUpAct2 As String
  Dim sSysKcPockUpAct2Pos As String
  Dim sSysKcPockUpMkTB As String

  Dim sSysKcUaAct As String
  Dim sSysKcUaActNdl As String

  ''' <summary>
  ''' A new structure has all five positions at 0, so 0 alone does not show whether a position was
  ''' assigned.
  ''' </summary>
  Dim iPanF1Pos As Integer
  Dim iPanB1Pos As Integer
  Dim iPanS1Pos As Integer
  Dim iPanSLPos As Integer
  Dim iPanSRPos As Integer

  Dim bPanF1andB1sameForRib As Boolean

  '' 20101116 - No ndlz armhole option
  Dim bSclExist_SLEW As Boolean
  Dim sArmholeFashStrMethod As String
  Dim iYnId As Integer


  Dim iRtStruDtlId_PanNdl As Integer

End Structure

''' <summary>
''' iFbNeed, rFash and rBot are Nothing until sized, and the caller sets their lengths.
''' </summary>
Public Structure struc_KsCalcRib

  '' Single record for single pan/rib combo
  Dim iDRate1 As Integer
  Dim iDRate2 As Integer
  Dim iRibId As Integer
  Dim sRibRef As String
  Dim sRibDesc As String
  Dim iRibType As Integer

  'rib point on template.  Needed here as regardless of auto mode the panel MUST end in rib notch
  Dim iRtStruDtlId_PanNdl As Integer

  'FbNeed for each full rib used in the rib program
  Dim iFbNeed() As Integer
  Dim rFash() As Single
  Dim rBot() As Single

End Structure
