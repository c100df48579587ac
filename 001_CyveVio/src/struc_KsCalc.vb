''' <summary>
''' Every array here is Nothing until sized and must be sized before indexing. sScl_WidthStart and
''' sScl_WidthMax have no declared type, so they are Object and accept either a number or text.
''' </summary>
Public Structure struc_KsCalc

  Dim sPanRef As String
  Dim sPanDesc As String
  Dim sPanStartRef As String
  Dim sPanRouteRef As String
  Dim bRib As Boolean
  Dim bRibNo As Boolean
  Dim sScl_At As String
  Dim sScl_AtDepth As String
  Dim sScl_WidthStart 'Can either by variable for minimum width template or fixed for max (full panel used as template)
  Dim sScl_WidthMax 'Can either by variable for minimum width template or fixed for max (full panel used as template)
  Dim iScl_AtRTTypeID As Integer
  Dim iScl_AtAltYn As Integer
  Dim rFc As Single
  Dim rFw As Single
  Dim rTw As Single
  Dim rNperCM As Single
  Dim iDoubRat As Integer
  Dim sRibRatio() As String
  Dim sSpecRibRatio() As String
  Dim sWidTxt As String
  Dim rWid() As Single
  Dim rBot() As Single
  Dim rCalcBot() As Single
  Dim rFash() As Single

  '' 20100123 - Fully fashioned machine enhancement
  Dim iFbNeedCalc() As Integer

  '' 20110217 - Misc adjustments
  'Alter sect definition to allow for 1.5 sects
  Dim iSect() As Integer
  Dim iSectStart() As Integer

  '' 20110422 - Style code
  Dim sRibCode As String

  ''' <summary>
  ''' struc_KsCalcMain and struc_KsCalcRib each have a field of the same name. They are separate
  ''' copies, and nothing here keeps them in step.
  ''' </summary>
  Dim iRtStruDtlId_PanNdl As Integer

  '' 20120824 - Asymetric garment facility
  Dim iLinkingMark As Integer
  Dim bDropFromTopInWidden As Boolean
  Dim rWidenLenAtTop As Single
  Dim bTopMarks As Boolean
  Dim iRib As Integer

  '' 20140910 - Rib program change
  Dim iRibId As Integer
  Dim iRibFBN() As Integer
  Dim rBotWid() As Single
  Dim sRibRef As String
  Dim iRibType As Integer
  Dim iDRate1 As Integer
  Dim iDRate2 As Integer

  Dim iTopLinkSect As Integer

End Structure
