''' <summary>
''' Every measurement is a Single, which keeps about seven significant digits. A new structure holds
''' 0 in every field, and that cannot be told apart from a measured zero.
''' </summary>
Public Structure struc_KsCalcScl

  'Store actual values for template point
  Dim rFL_FRL_FrontLength As Single
  ''' <summary>
  ''' Inside a Structure, Dim declares a Public field, so any code holding the structure can read
  ''' and write every measurement here. The type is a value type, so assigning it or passing it
  ''' ByVal copies every field, and changing the copy leaves the source unchanged.
  ''' </summary>
  Dim rBOVT_BackLength As Single
  Dim rDB_SKL_SkirtLength As Single
  Dim rCP_NKBC_BackNeckCutPos As Single
  Dim rWD_BORD_BodyRibDepth As Single 'Front and back length depend on this
  Dim rOR_BDRD_DepthOfBorder As Single
  Dim rTW_STWW_SkirtTrouserWidthWaist As Single
  Dim rBKRD_RibDepthBack As Single
  Dim rWB_FRWB_TopOfRibWidth As Single
  Dim rYA_BOFW_BodyWidthAtEndOfFasterWidening As Single
  Dim rYL_BOFL_BodyBottomToEndOfFasterWidening As Single
  Dim rBV_BVL_BodyVentLength As Single
  Dim rBVBL_BackVentLength As Single
  ''' <summary>
  ''' As a Single, a decimal entry is kept only approximately. For example, 52.35 is stored as about
  ''' 52.3499985, so an exact equality test against the literal 52.35 written as a Double fails,
  ''' while a comparison within a small tolerance holds.
  ''' </summary>
  Dim rCW_CHW_ChestWidth As Single
  Dim rWW_WAW_WaistWidth As Single
  Dim rAW_WAVT_WaistToTop As Single
  Dim rWI_WAUA_WaistToUnderarm As Single
  Dim rWH_WAV_WaistHeight As Single
  Dim rBH_BOBH_BottomHeight As Single
  Dim rTU_STUW_UpperHipWidth As Single
  Dim rDU_STVU_DropFromWaistToUpperHip As Single
  Dim rDH_SKWH_DropFromWaistToHip As Single
  Dim rTH_SKHW_HipWidth As Single
  Dim rHU_STCS_HipOrCrotchStraight As Single
  Dim rBU_BOUS_BodyUnderarmStraight As Single
  Dim rAH_AHSS_ArmholeSeamToSeam As Single
  Dim rAV_AHV_ArmholeVertical As Single
  Dim rAE_AHEE_ArmholeEdgeToEdge As Single
  Dim rWE_FRWE_AcrossShoulderSleevelessTrimEdge As Single
  Dim rAD_AHBD_ArmholeBandDepth As Single
  Dim rLS_AHLS_ArmholeStraightLength As Single
  ''' <summary>
  ''' The name speaks of courses, a count, but the field is a Single like its neighbours, so it can
  ''' also hold a fractional value.
  ''' </summary>
  Dim rFC_AHFC_ArmholeCoursesBetweenFashion As Single
  Dim rFS_AHFS_ArmholeFashionedSeamLength As Single
  Dim rFV_AHFV_ArmholeFashionedSeamVertical As Single
  Dim rSH_SLSH_SleeveHead As Single
  Dim rDR_DSBK_DropFromShoulderToCarrureBodyOrBack As Single
  Dim rDF_DSFR_DropFromShoulderToCarrureFront As Single
  Dim rWF_FRWF_WidthAtCarrureBodyOrFront As Single
  Dim rWR_BKCR_WidthAtCarrureBack As Single
  Dim rUA_SLUA_SleeveUnderarmLength As Single
  Dim rOS_SLOS_SleeveTopToCuffEnd As Single
  Dim rOA_SLOA_SleeveFinishedNeckToCuffEnd As Single
  Dim rOC_SLOC_SleeveCentreNeckToCuffEnd As Single
  ''' <summary>
  ''' The four _PctFactor fields follow the sleeve lengths they are named after. No b flag matches
  ''' them.
  ''' </summary>
  Dim rUA_SLUA_SleeveUnderarmLength_PctFactor As Single
  Dim rOS_SLOS_SleeveTopToCuffEnd_PctFactor As Single
  Dim rOA_SLOA_SleeveFinishedNeckToCuffEnd_PctFactor As Single
  Dim rOC_SLOC_SleeveCentreNeckToCuffEnd_PctFactor As Single
  ''' <summary>
  ''' The values from here to the end of the value block keep the same name pattern as those above.
  ''' The letters before the first underscore are a short code, and some of them repeat elsewhere,
  ''' so use the whole field name when pairing a value with its flag.
  ''' </summary>
  Dim rWS_FRWS_AcrossShoulderFinished As Single
  Dim rNO_NKSS_NeckWidthSeamToSeam As Single
  Dim rNI_NKI_NeckWidthInside As Single
  Dim rND_NKV_NeckDrop As Single
  Dim rNR_NKLW_NeckWidthLowerMax As Single
  Dim rNY_NKLV_NeckDropToLowerMax As Single
  Dim rTD_NKRD_NeckTrimDepth As Single
  Dim rBN_NKBP_NeckWidthBack As Single
  Dim rST_STW_StrappingWidth As Single
  Dim rSL_STLW_StollingWidth As Single
  Dim rCD_SLCD_CuffDepth As Single
  Dim rCI_SLC2_CuffDepthLeft As Single
  Dim rCH_SLFR_CuffDepthFolded As Single
  Dim rWC_SLWC_CuffWidth As Single
  Dim rSC_SLCS_SleeveCuffStraight As Single
  Dim rSU_SLUS_SleeveUnderarmStraight As Single
  Dim rSW_SLW_SleeveAtWidest As Single
  Dim rFP_SLFL_SleeveCuffEndToElbow As Single
  Dim rSLES_SleeveElbowStraight As Single
  Dim rFA_SLEW_SleeveElbowWidth As Single
  Dim rWA_WRW_SleeveWristWidth As Single
  Dim rWL_WRL_SleeveCuffEndToWrist As Single
  Dim rSV_SLV_SleeveVentLength As Single
  Dim rET_BOET_ExtraAtTop As Single
  Dim rIT_INST_InSetTop As Single
  Dim rLA_LDSL_SetLeadsSleeve As Single
  Dim rLB_LDBO_SetLeadsBodiesOrBacks As Single
  Dim rNKFE_ExtraEndFrontForIntegralNeck As Single
  Dim rNW_NKNF_FrontNeckWidthBetweenFirstFashioning As Single
  Dim rNT_NKLF_NeckDropToEndOfLastFashioning As Single
  Dim rBW_NKLB_BackNeckWidthBetweenFirstFashioning As Single
  Dim rBD_NKBD_BackNeckDrop As Single
  Dim rBL_NKBL_BackNeckDropToLinkingLine As Single
  Dim rBR_BKRG_RaglanBack As Single
  Dim rFR_FRRG_RaglanFront As Single
  Dim rRV_RGV_RaglanVertical As Single
  Dim rRT_RGTL_RaglanTubeLength As Single
  Dim rNS_NKRG_RaglanSleeveTopToMark As Single
  Dim rHR_RGHR_Rag As Single
  Dim rBY_TBRG_RaglanTopToBackPressOff As Single
  Dim rSE_AAAA_ParteADireitoAposDiminuicoes As Single
  Dim rEF_EPFV_FrontEpauletteFromTop As Single
  Dim rEB_EPBV_BackEpauletteFromTop As Single
  Dim rSD_SDV_SaddleDepth As Single
  ''' <summary>
  ''' This starts the first of four pocket groups: front, back, front upper and back upper. The
  ''' front and back groups hold the same twelve measures, from position through flap mark, so a
  ''' change to one group's layout usually has a counterpart in the others.
  ''' </summary>
  Dim rAtI_AtPK_FrontPocketPosition As Single
  Dim rPD_PKTD_FrontPocketTotalDepth As Single
  Dim rPA_PKSD_FrontPocketSideDepthKangaroo As Single
  Dim rPW_PKW_FrontPocketWidth As Single
  Dim rPK_PKTW_FrontPocketTopWidthKangaroo As Single
  Dim rPC_PKFC_FrontPocketFromCentre As Single
  ''' <summary>
  ''' The second code here is PB, the same letters that begin every back pocket field below, but
  ''' this field belongs to the front pocket group. Match it by its full name.
  ''' </summary>
  Dim rPB_PKFT_FrontPocketFromTransfer As Single
  Dim rPS_PKFS_FrontPocketDistanceFromStolle As Single
  Dim rPZ_PKBW_FrontPocketWidthAtBottom As Single
  Dim rPR_PKRD_FrontPocketRibDepth As Single
  Dim rPE_PKFD_FrontPocketDepthOfFlap As Single
  Dim rPF_PKFM_FrontPocketDepthFlapMarkTo1stPocketMark As Single
  ''' <summary>
  ''' The back pocket fields carry a single code, with no second short code such as PK, so they
  ''' don't line up character for character with the front pocket names above.
  ''' </summary>
  Dim rAtPB_BackPocketPosition As Single
  Dim rPBTD_BackPocketTotalDepth As Single
  Dim rPBSD_BackPocketSideDepthKangaroo As Single
  Dim rPBW_BackPocketWidth As Single
  Dim rPBTW_BackPocketTopWidthKangaroo As Single
  Dim rPBFC_BackPocketFromCentre As Single
  Dim rPBFT_BackPocketFromTransfer As Single
  Dim rPBFS_BackPocketDistanceFromStolle As Single
  Dim rPBBW_BackPocketWidthAtBottom As Single
  Dim rPBRD_BackPocketRibDepth As Single
  Dim rPBFD_BackPocketDepthOfFlap As Single
  Dim rPBFM_BackPocketDepthFlapMarkTo1stPocketMark As Single
  ''' <summary>
  ''' The two upper pocket groups hold the twelve measures of the lower groups plus a from-top
  ''' field, thirteen in all.
  ''' </summary>
  Dim rAtS_AtPU_FrontUpperPocketPosition As Single
  Dim rQD_PUTD_FrontUpperPocketTotalDepth As Single
  Dim rQA_PUSD_FrontUpperPocketSideDepthKangaroo As Single
  Dim rQW_PUW_FrontUpperPocketWidth As Single
  Dim rQK_PUTW_FrontUpperPocketTopWidthKangaroo As Single
  Dim rQC_PUFC_FrontUpperPocketFromCentre As Single
  Dim rQB_PUTR_FrontUpperPocketFromTransfer As Single
  ''' <summary>
  ''' This field and the from-centre field two lines up both begin with rQC_. They are separate
  ''' fields with different second codes, and only the full name tells them apart.
  ''' </summary>
  Dim rQC_PUFT_FrontUpperPocketFromTop As Single
  Dim rQS_PUFS_FrontUpperPocketDistanceFromStolle As Single
  Dim rQZ_PUBW_FrontUpperPocketWidthAtBottom As Single
  Dim rQR_PURD_FrontUpperPocketRibDepth As Single
  Dim rQE_PUFD_FrontUpperPocketDepthOfFlap As Single
  Dim rQF_PUFM_FrontUpperPocketDepthFlapMarkTo1stPocketMark As Single
  Dim rAtPH_BackUpperPocketPosition As Single
  Dim rPHTD_BackUpperPocketTotalDepth As Single
  Dim rPHSD_BackUpperPocketSideDepthKangaroo As Single
  Dim rPHW_BackUpperPocketWidth As Single
  Dim rPHTW_BackUpperPocketTopWidthKangaroo As Single
  Dim rPHFC_BackUpperPocketFromCentre As Single
  Dim rPHTR_BackUpperPocketFromTransfer As Single
  Dim rPHFT_BackUpperPocketFromTop As Single
  Dim rPHFS_BackUpperPocketDistanceFromStolle As Single
  Dim rPHBW_BackUpperPocketWidthAtBottom As Single
  Dim rPHRD_BackUpperPocketRibDepth As Single
  Dim rPHFD_BackUpperPocketDepthOfFlap As Single
  Dim rPHFM_BackUpperPocketDepthFlapMarkTo1stPocketMark As Single
  Dim rPT_PLKW_FrontPlacketWidth As Single
  Dim rPL_PLKL_FrontPlacketLength As Single
  ''' <summary>
  ''' The water-drop group holds a trim depth and a height, first for the back neck and then for the
  ''' front. The last name is spelled FronteckWaterDropHeight, and its matching flag uses the same
  ''' spelling.
  ''' </summary>
  Dim rBE_WDBD_BackNeckWaterDropTrimDepth As Single
  Dim rLE_WDBH_BackNeckWaterDropHeight As Single
  Dim rFE_WDFD_FrontNeckWaterDropTrimDepth As Single
  Dim rME_WDFH_FronteckWaterDropHeight As Single

  'Per point indicator if point is relevent to selections (Only needed for multi sections)
  Dim bFL_FRL_FrontLength As Boolean
  Dim bBOVT_BackLength As Boolean
  Dim bDB_SKL_SkirtLength As Boolean
  Dim bCP_NKBC_BackNeckCutPos As Boolean
  Dim bWD_BORD_BodyRibDepth As Boolean 'Front and back length depend on this
  Dim bOR_BDRD_DepthOfBorder As Boolean
  Dim bTW_STWW_SkirtTrouserWidthWaist As Boolean
  Dim bBKRD_RibDepthBack As Boolean
  Dim bWB_FRWB_TopOfRibWidth As Boolean
  Dim bYA_BOFW_BodyWidthAtEndOfFasterWidening As Boolean
  Dim bYL_BOFL_BodyBottomToEndOfFasterWidening As Boolean
  Dim bBV_BVL_BodyVentLength As Boolean
  Dim bBVBL_BackVentLength As Boolean
  Dim bCW_CHW_ChestWidth As Boolean
  Dim bWW_WAW_WaistWidth As Boolean
  Dim bAW_WAVT_WaistToTop As Boolean
  Dim bWI_WAUA_WaistToUnderarm As Boolean
  Dim bWH_WAV_WaistHeight As Boolean
  Dim bBH_BOBH_BottomHeight As Boolean
  Dim bTU_STUW_UpperHipWidth As Boolean
  Dim bDU_STVU_DropFromWaistToUpperHip As Boolean
  Dim bDH_SKWH_DropFromWaistToHip As Boolean
  Dim bTH_SKHW_HipWidth As Boolean
  Dim bHU_STCS_HipOrCrotchStraight As Boolean
  Dim bBU_BOUS_BodyUnderarmStraight As Boolean
  Dim bAH_AHSS_ArmholeSeamToSeam As Boolean
  Dim bAV_AHV_ArmholeVertical As Boolean
  Dim bAE_AHEE_ArmholeEdgeToEdge As Boolean
  Dim bWE_FRWE_AcrossShoulderSleevelessTrimEdge As Boolean
  Dim bAD_AHBD_ArmholeBandDepth As Boolean
  Dim bLS_AHLS_ArmholeStraightLength As Boolean
  Dim bFC_AHFC_ArmholeCoursesBetweenFashion As Boolean
  Dim bFS_AHFS_ArmholeFashionedSeamLength As Boolean
  Dim bFV_AHFV_ArmholeFashionedSeamVertical As Boolean
  Dim bSH_SLSH_SleeveHead As Boolean
  Dim bDR_DSBK_DropFromShoulderToCarrureBodyOrBack As Boolean
  Dim bDF_DSFR_DropFromShoulderToCarrureFront As Boolean
  Dim bWF_FRWF_WidthAtCarrureBodyOrFront As Boolean
  Dim bWR_BKCR_WidthAtCarrureBack As Boolean
  Dim bUA_SLUA_SleeveUnderarmLength As Boolean
  Dim bOS_SLOS_SleeveTopToCuffEnd As Boolean
  Dim bOA_SLOA_SleeveFinishedNeckToCuffEnd As Boolean
  Dim bOC_SLOC_SleeveCentreNeckToCuffEnd As Boolean
  Dim bWS_FRWS_AcrossShoulderFinished As Boolean
  Dim bNO_NKSS_NeckWidthSeamToSeam As Boolean
  Dim bNI_NKI_NeckWidthInside As Boolean
  Dim bND_NKV_NeckDrop As Boolean
  Dim bNR_NKLW_NeckWidthLowerMax As Boolean
  Dim bNY_NKLV_NeckDropToLowerMax As Boolean
  Dim bTD_NKRD_NeckTrimDepth As Boolean
  Dim bBN_NKBP_NeckWidthBack As Boolean
  Dim bST_STW_StrappingWidth As Boolean
  Dim bSL_STLW_StollingWidth As Boolean
  Dim bCD_SLCD_CuffDepth As Boolean
  Dim bCI_SLC2_CuffDepthLeft As Boolean
  Dim bCH_SLFR_CuffDepthFolded As Boolean
  Dim bWC_SLWC_CuffWidth As Boolean
  Dim bSC_SLCS_SleeveCuffStraight As Boolean
  Dim bSU_SLUS_SleeveUnderarmStraight As Boolean
  Dim bSW_SLW_SleeveAtWidest As Boolean
  Dim bFP_SLFL_SleeveCuffEndToElbow As Boolean
  Dim bSLES_SleeveElbowStraight As Boolean
  Dim bFA_SLEW_SleeveElbowWidth As Boolean
  Dim bWA_WRW_SleeveWristWidth As Boolean
  Dim bWL_WRL_SleeveCuffEndToWrist As Boolean
  Dim bSV_SLV_SleeveVentLength As Boolean
  Dim bET_BOET_ExtraAtTop As Boolean
  Dim bIT_INST_InSetTop As Boolean
  Dim bLA_LDSL_SetLeadsSleeve As Boolean
  Dim bLB_LDBO_SetLeadsBodiesOrBacks As Boolean
  Dim bNKFE_ExtraEndFrontForIntegralNeck As Boolean
  ''' <summary>
  ''' The flag block goes straight from the integral-neck flag to the raglan flags. The five
  ''' neck-fashioning flags whose values come before the raglan values are declared at the end of
  ''' this block instead.
  ''' </summary>
  Dim bBR_BKRG_RaglanBack As Boolean
  Dim bFR_FRRG_RaglanFront As Boolean
  Dim bRV_RGV_RaglanVertical As Boolean
  Dim bRT_RGTL_RaglanTubeLength As Boolean
  Dim bNS_NKRG_RaglanSleeveTopToMark As Boolean
  Dim bHR_RGHR_Rag As Boolean
  Dim bBY_TBRG_RaglanTopToBackPressOff As Boolean
  Dim bSE_AAAA_ParteADireitoAposDiminuicoes As Boolean
  Dim bEF_EPFV_FrontEpauletteFromTop As Boolean
  Dim bEB_EPBV_BackEpauletteFromTop As Boolean
  Dim bSD_SDV_SaddleDepth As Boolean
  Dim bAtI_AtPK_FrontPocketPosition As Boolean
  Dim bPD_PKTD_FrontPocketTotalDepth As Boolean
  Dim bPA_PKSD_FrontPocketSideDepthKangaroo As Boolean
  Dim bPW_PKW_FrontPocketWidth As Boolean
  Dim bPK_PKTW_FrontPocketTopWidthKangaroo As Boolean
  Dim bPC_PKFC_FrontPocketFromCentre As Boolean
  Dim bPB_PKFT_FrontPocketFromTransfer As Boolean
  Dim bPS_PKFS_FrontPocketDistanceFromStolle As Boolean
  Dim bPZ_PKBW_FrontPocketWidthAtBottom As Boolean
  Dim bPR_PKRD_FrontPocketRibDepth As Boolean
  Dim bPE_PKFD_FrontPocketDepthOfFlap As Boolean
  Dim bPF_PKFM_FrontPocketDepthFlapMarkTo1stPocketMark As Boolean
  Dim bAtPB_BackPocketPosition As Boolean
  Dim bPBTD_BackPocketTotalDepth As Boolean
  Dim bPBSD_BackPocketSideDepthKangaroo As Boolean
  Dim bPBW_BackPocketWidth As Boolean
  Dim bPBTW_BackPocketTopWidthKangaroo As Boolean
  Dim bPBFC_BackPocketFromCentre As Boolean
  Dim bPBFT_BackPocketFromTransfer As Boolean
  Dim bPBFS_BackPocketDistanceFromStolle As Boolean
  Dim bPBBW_BackPocketWidthAtBottom As Boolean
  Dim bPBRD_BackPocketRibDepth As Boolean
  Dim bPBFD_BackPocketDepthOfFlap As Boolean
  Dim bPBFM_BackPocketDepthFlapMarkTo1stPocketMark As Boolean
  Dim bAtS_AtPU_FrontUpperPocketPosition As Boolean
  Dim bQD_PUTD_FrontUpperPocketTotalDepth As Boolean
  Dim bQA_PUSD_FrontUpperPocketSideDepthKangaroo As Boolean
  Dim bQW_PUW_FrontUpperPocketWidth As Boolean
  Dim bQK_PUTW_FrontUpperPocketTopWidthKangaroo As Boolean
  Dim bQC_PUFC_FrontUpperPocketFromCentre As Boolean
  Dim bQB_PUTR_FrontUpperPocketFromTransfer As Boolean
  Dim bQC_PUFT_FrontUpperPocketFromTop As Boolean
  Dim bQS_PUFS_FrontUpperPocketDistanceFromStolle As Boolean
  Dim bQZ_PUBW_FrontUpperPocketWidthAtBottom As Boolean
  Dim bQR_PURD_FrontUpperPocketRibDepth As Boolean
  Dim bQE_PUFD_FrontUpperPocketDepthOfFlap As Boolean
  Dim bQF_PUFM_FrontUpperPocketDepthFlapMarkTo1stPocketMark As Boolean
  Dim bAtPH_BackUpperPocketPosition As Boolean
  Dim bPHTD_BackUpperPocketTotalDepth As Boolean
  Dim bPHSD_BackUpperPocketSideDepthKangaroo As Boolean
  Dim bPHW_BackUpperPocketWidth As Boolean
  Dim bPHTW_BackUpperPocketTopWidthKangaroo As Boolean
  Dim bPHFC_BackUpperPocketFromCentre As Boolean
  Dim bPHTR_BackUpperPocketFromTransfer As Boolean
  Dim bPHFT_BackUpperPocketFromTop As Boolean
  Dim bPHFS_BackUpperPocketDistanceFromStolle As Boolean
  Dim bPHBW_BackUpperPocketWidthAtBottom As Boolean
  Dim bPHRD_BackUpperPocketRibDepth As Boolean
  Dim bPHFD_BackUpperPocketDepthOfFlap As Boolean
  Dim bPHFM_BackUpperPocketDepthFlapMarkTo1stPocketMark As Boolean
  Dim bPT_PLKW_FrontPlacketWidth As Boolean
  Dim bPL_PLKL_FrontPlacketLength As Boolean
  Dim bBE_WDBD_BackNeckWaterDropTrimDepth As Boolean
  Dim bLE_WDBH_BackNeckWaterDropHeight As Boolean
  Dim bFE_WDFD_FrontNeckWaterDropTrimDepth As Boolean
  Dim bME_WDFH_FronteckWaterDropHeight As Boolean
  ''' <summary>
  ''' These five flags belong to the neck-fashioning values declared between rNKFE and rBR_BKRG.
  ''' Their place in the flag block differs from their values' place in the value block, so code
  ''' that walks the two blocks in step would pair the wrong fields. Access by name is unaffected.
  ''' </summary>
  Dim bNW_NKNF_FrontNeckWidthBetweenFirstFashioning As Boolean
  Dim bNT_NKLF_NeckDropToEndOfLastFashioning As Boolean
  Dim bBW_NKLB_BackNeckWidthBetweenFirstFashioning As Boolean
  Dim bBD_NKBD_BackNeckDrop As Boolean
  Dim bBL_NKBL_BackNeckDropToLinkingLine As Boolean

  'Values needed to drop from top of rib
  Dim iWB_FRWB_TopOfRibWidth_Ndl As Integer  'Needle count at top of rib
  Dim iWC_SLWC_CuffWidth_Ndl As Integer  'Needle count at bottom of rib
  ''' <summary>
  ''' These two widths are stored apart from rWF_FRWF and rWR_BKCR, so writing them leaves the
  ''' template carrure values untouched. Both fields are Single, like the template values, and both
  ''' start at 0 in a new structure.
  ''' </summary>
  Dim rWF_FRWF_WidthAtCarrureBodyOrFront_WS_IfNotInSC As Single  'Use for drop from top of rib for bod or fro
  Dim rWR_BKCR_WidthAtCarrureBack_WS_IfNotInSC As Single  'Use for drop from top of rib for bod or fro
  ''' <summary>
  ''' These two lengths are stored apart from rFL_FRL_FrontLength and rBOVT_BackLength, so the
  ''' template lengths and the _Less_AboveUa versions can hold different numbers at the same time.
  ''' </summary>
  Dim rFL_FRL_FrontLength_Less_AboveUa As Single 'Fro to body dropper tid
  Dim rBOVT_BackLength_Less_AboveUa As Single 'Fro to back dropper tid

  'Between point values (Section only applicable to multi section)
  Dim rBH_BOBH_BottomHeight_Calc As Single
  Dim rWH_WAV_WaistHeight_Calc As Single
  Dim rBU_BOUS_BodyUnderarmStraight_Calc As Single
  Dim rSC_SLCS_SleeveCuffStraight_Calc As Single
  Dim rSU_SLUS_SleeveUnderarmStraight_Calc As Single
  Dim rUA_SLUA_SleeveUnderarmLength_Calc As Single
  ''' <summary>
  ''' One field serves both cases in its name, so the reader must know which value was stored.
  ''' </summary>
  Dim rCD_SLCD_CuffDepth_Or_FoldedCuffDepth As Single
  Dim rNO_NKSS_NeckWidthSeamToSeam_Calc As Single
  ''' <summary>
  ''' As with the cuff depth field, the name covers two cases, so the field alone doesn't show which
  ''' one filled it. A reader must know the case chosen when the value was stored.
  ''' </summary>
  Dim rFP_SLFL_SleeveCuffEndToElbow_or_Underarm_Div_2 As Single
  ''' <summary>
  ''' This is one shared factor, separate from the four per-length _PctFactor fields above.
  ''' </summary>
  Dim rPctFactor_For_Sleeve_Scaler As Single
  Dim rWL_WRL_SleeveCuffEndToWrist_Calc As Single
  ''' <summary>
  ''' This field holds the armhole courses value only for the condition named after _If_, and it is
  ''' stored apart from rFC_AHFC_ArmholeCoursesBetweenFashion. When that condition doesn't apply,
  ''' nothing in the structure marks the field as unused, and it still reads 0.
  ''' </summary>
  Dim rFC_AHFC_ArmholeCoursesBetweenFashion_If_SzMk_In_AH As Single

End Structure
