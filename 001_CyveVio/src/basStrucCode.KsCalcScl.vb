Partial Module basStrucCode

    ''' <summary>
    ''' Loads one size's chart values into element 0 of strucKsCalcScl, writing that record in
    ''' place. Each measurement is read by its chart code, using sScUnit and iSize, and is then
    ''' paired with an in-chart flag. The steps in order are: read every measurement; apply the
    ''' skirt-length, STWW and carrure-width fallbacks; then zero the values that the knitting
    ''' calculation derives. Fields not assigned here keep whatever they held before the call.
    ''' </summary>
    Public Sub struc_KsCalcScl_ClearAndLoad(ByVal iSize As Integer, ByVal sScUnit As String, ByRef strucKsCalcScl() As struc_KsCalcScl, ByRef strucScDtl() As struc_ScDtl)
        ' ============================================================
        ' struc_KsCalcScl_ClearAndLoad
        ' ------------------------------------------------------------
        ' Fill a MP scaling detail record and [and clear out/reset the
        ' calculated fields].
        ' ------------------------------------------------------------
        ' 29.09.06 Created.
        ' ============================================================

        ' clear the KsCalcScl record.
        With strucKsCalcScl(0)

            ' FL/FRL front length this scl
            .rFL_FRL_FrontLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                   "FRL", _
                                                                   iSize, _
                                                                   strucScDtl)
            ' The in-chart flag is taken from the value as read from the chart. If the skirt
            ' length later reduces the front length, this flag still reflects the chart value, not
            ' the reduced one.
            .bFL_FRL_FrontLength = struc_KsCalcScl_bInChart(.rFL_FRL_FrontLength)


            ' BOVT/BACK TO OVERALL LENGTH THIS SCL
            .rBOVT_BackLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                "BOVT", _
                                                                iSize, _
                                                                strucScDtl)
            ' BOVT is kept as read. Unlike the front length, it is never reduced by the skirt
            ' length.
            .bBOVT_BackLength = struc_KsCalcScl_bInChart(.rBOVT_BackLength)


            ' skl / skirt length (1/200s)
            .rDB_SKL_SkirtLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                   "SKL", _
                                                                   iSize, _
                                                                   strucScDtl)

            ' SKL is read here so that it is loaded before the front-length adjustment below.
            .bDB_SKL_SkirtLength = struc_KsCalcScl_bInChart(.rDB_SKL_SkirtLength)

            ' SKL changes the length of the body
            If .rDB_SKL_SkirtLength > 0 And .rFL_FRL_FrontLength > 0 Then
                ' The chart front length is reduced by the skirt length only when both are above
                ' zero. For example, FRL 600 with SKL 150 leaves 450. SKL must therefore be read
                ' before this point. The back length read above is never reduced this way.
                .rFL_FRL_FrontLength = .rFL_FRL_FrontLength - .rDB_SKL_SkirtLength
            End If


            ' CP
            .rCP_NKBC_BackNeckCutPos = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                       "NKBC", _
                                                       iSize, _
                                                       strucScDtl)
            ' Every measurement follows the same two-step pattern as this one. The lookup result
            ' is stored in the r field, and the b flag is then computed from that stored field.
            ' The flag call receives only the number, never the chart code, so two measurements
            ' with equal values get the same flag. The order matters: setting the flag first would
            ' test whatever the reused record held from an earlier call. All writes go to element
            ' 0, so strucKsCalcScl must hold at least one element before the call.
            .bCP_NKBC_BackNeckCutPos = struc_KsCalcScl_bInChart(.rCP_NKBC_BackNeckCutPos)

            ' BORD / Width of bodyrib (1/200s)
            .rWD_BORD_BodyRibDepth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                       "BORD", _
                                                       iSize, _
                                                       strucScDtl)
            ' This flag is set before the STWW replacement further down. It reports whether BORD
            ' itself is in the chart, even when its value is later replaced by STWW.
            .bWD_BORD_BodyRibDepth = struc_KsCalcScl_bInChart(.rWD_BORD_BodyRibDepth)


            ' BDRD width depth of border // when skt / trs AND body rib ///,  bdrd is depth of rib
            ' Depth of border - Skirt bodyrib depth used in conjunction with stww, but tw gets scaled
            ' and therefore border must be replaced by stww
            .rOR_BDRD_DepthOfBorder = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                        "BDRD", _
                                                        iSize, _
                                                        strucScDtl)
            ' BDRD is kept as read and is never changed later in this method. Its only other use
            ' here is as one of the two conditions that decide whether STWW replaces the body rib
            ' depth, so it must be loaded before that check.
            .bOR_BDRD_DepthOfBorder = struc_KsCalcScl_bInChart(.rOR_BDRD_DepthOfBorder)

            ' TW_STWW: Width (trouser leg or skirt at waist (1/200s)
            .rTW_STWW_SkirtTrouserWidthWaist = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                        "STWW", _
                                                        iSize, _
                                                        strucScDtl)
            ' STWW must be loaded before the border check below, which may copy it into the body
            ' rib depth.
            .bTW_STWW_SkirtTrouserWidthWaist = struc_KsCalcScl_bInChart(.rTW_STWW_SkirtTrouserWidthWaist)

            ' If either value is zero or below, the body rib depth keeps its chart reading. For
            ' example, BORD 40 and STWW 300 with BDRD 0 leave the depth at 40. Both operands are
            ' plain comparisons, so using And rather than AndAlso has no side effect. STWW itself
            ' is not changed by the replacement, and neither flag is recomputed afterwards.
            If .rTW_STWW_SkirtTrouserWidthWaist > 0 And .rOR_BDRD_DepthOfBorder > 0 Then
                ' When both STWW and BDRD are above zero, the body rib depth is overwritten with
                ' the STWW value. For example, BORD 40, BDRD 20 and STWW 300 give a body rib depth
                ' of 300. Both values must be read before this check, so moving it higher would
                ' test unloaded fields.
                .rWD_BORD_BodyRibDepth = .rTW_STWW_SkirtTrouserWidthWaist
            End If


            ' bkrd / rib depth back when rib in body
            .rBKRD_RibDepthBack = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                       "BKRD", _
                                                       iSize, _
                                                       strucScDtl)
            ' BKRD is read after the STWW check and takes no part in it. Neither BKRD nor its flag
            ' is altered later, so the back rib depth stays as the chart gives it even when the
            ' body rib depth was replaced.
            .bBKRD_RibDepthBack = struc_KsCalcScl_bInChart(.rBKRD_RibDepthBack)

            ' WB / Width of flatbed (1/200s) / top of rib width
            .rWB_FRWB_TopOfRibWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                       "FRWB", _
                                                       iSize, _
                                                       strucScDtl)
            ' FRWB is stored as a width here. The needle-count field iWB_FRWB_TopOfRibWidth_Ndl is
            ' a separate Integer that is only set to zero at the end of this method, so the width
            ' loaded here does not produce any needle count.
            .bWB_FRWB_TopOfRibWidth = struc_KsCalcScl_bInChart(.rWB_FRWB_TopOfRibWidth)

            ' YA
            .rYA_BOFW_BodyWidthAtEndOfFasterWidening = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "BOFW", _
                                                                       iSize, _
                                                                       strucScDtl)
            ' BOFW and BOFL are loaded as an independent pair. Neither is checked against the
            ' other or against the lengths above, so each keeps exactly what the lookup returned
            ' for its own code.
            .bYA_BOFW_BodyWidthAtEndOfFasterWidening = struc_KsCalcScl_bInChart(.rYA_BOFW_BodyWidthAtEndOfFasterWidening)
            ' YL
            .rYL_BOFL_BodyBottomToEndOfFasterWidening = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "BOFL", _
                                                                       iSize, _
                                                                       strucScDtl)
            .bYL_BOFL_BodyBottomToEndOfFasterWidening = struc_KsCalcScl_bInChart(.rYL_BOFL_BodyBottomToEndOfFasterWidening)
            ' BV
            .rBV_BVL_BodyVentLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "BVL", _
                                                                       iSize, _
                                                                       strucScDtl)
            ' BVL and BVBL are read from separate codes into separate fields. This method never
            ' copies one vent length into the other, so the back vent is not filled from the body
            ' vent.
            .bBV_BVL_BodyVentLength = struc_KsCalcScl_bInChart(.rBV_BVL_BodyVentLength)

            ' The back vent length goes through the same lookup with the same unit and size as the
            ' body vent; only the code differs.
            .rBVBL_BackVentLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "BVBL", _
                                                                       iSize, _
                                                                       strucScDtl)
            .bBVBL_BackVentLength = struc_KsCalcScl_bInChart(.rBVBL_BackVentLength)


            ' Chest and waist widths are loaded as read, with no fallback or adjustment. Unlike
            ' FRWF and BKCR, they have no _WS_IfNotInSC companion field in this method.
            .rCW_CHW_ChestWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                              "CHW", _
                                                              iSize, _
                                                              strucScDtl)
            .bCW_CHW_ChestWidth = struc_KsCalcScl_bInChart(.rCW_CHW_ChestWidth)

            .rWW_WAW_WaistWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                              "WAW", _
                                                              iSize, _
                                                              strucScDtl)
            .bWW_WAW_WaistWidth = struc_KsCalcScl_bInChart(.rWW_WAW_WaistWidth)

            ' WAVT, WAUA and WAV are three separate vertical measures from the waist. None is
            ' derived from another here; each is looked up by its own code and flagged on its own
            ' value.
            .rAW_WAVT_WaistToTop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                 "WAVT", _
                                                 iSize, _
                                                 strucScDtl)
            .bAW_WAVT_WaistToTop = struc_KsCalcScl_bInChart(.rAW_WAVT_WaistToTop)

            ' This single-line form passes the same four arguments in the same order as the
            ' multi-line calls above: unit, code, size and detail array. Only the layout differs,
            ' so either form can be used when adding a measurement.
            .rWI_WAUA_WaistToUnderarm = struc_ScDtl_rValueForKsCalc(sScUnit, "WAUA", iSize, strucScDtl)
            .bWI_WAUA_WaistToUnderarm = struc_KsCalcScl_bInChart(.rWI_WAUA_WaistToUnderarm)

            ' The value read here stays as the chart gives it. Its derived counterpart,
            ' rWH_WAV_WaistHeight_Calc, is a different field that is set to zero at the end of
            ' this method, so later code cannot assume the two match.
            .rWH_WAV_WaistHeight = struc_ScDtl_rValueForKsCalc(sScUnit, "WAV", iSize, strucScDtl)
            .bWH_WAV_WaistHeight = struc_KsCalcScl_bInChart(.rWH_WAV_WaistHeight)

            ' BH
            .rBH_BOBH_BottomHeight = struc_ScDtl_rValueForKsCalc(sScUnit, "BOBH", iSize, strucScDtl)
            ' BOBH is likewise kept as read, while rBH_BOBH_BottomHeight_Calc is cleared at the
            ' end and is not computed from this value here.
            .bBH_BOBH_BottomHeight = struc_KsCalcScl_bInChart(.rBH_BOBH_BottomHeight)

            ' The hip measures STUW, STVU, SKWH, SKHW and STCS are read in turn with no dependency
            ' between them, so their order within this block can change without altering any
            ' result.
            .rTU_STUW_UpperHipWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "STUW", iSize, strucScDtl)
            .bTU_STUW_UpperHipWidth = struc_KsCalcScl_bInChart(.rTU_STUW_UpperHipWidth)

            .rDU_STVU_DropFromWaistToUpperHip = struc_ScDtl_rValueForKsCalc(sScUnit, "STVU", iSize, strucScDtl)
            .bDU_STVU_DropFromWaistToUpperHip = struc_KsCalcScl_bInChart(.rDU_STVU_DropFromWaistToUpperHip)

            .rDH_SKWH_DropFromWaistToHip = struc_ScDtl_rValueForKsCalc(sScUnit, "SKWH", iSize, strucScDtl)
            .bDH_SKWH_DropFromWaistToHip = struc_KsCalcScl_bInChart(.rDH_SKWH_DropFromWaistToHip)

            ' th
            .rTH_SKHW_HipWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "SKHW", iSize, strucScDtl)
            .bTH_SKHW_HipWidth = struc_KsCalcScl_bInChart(.rTH_SKHW_HipWidth)

            ' hu
            .rHU_STCS_HipOrCrotchStraight = struc_ScDtl_rValueForKsCalc(sScUnit, "STCS", iSize, strucScDtl)
            .bHU_STCS_HipOrCrotchStraight = struc_KsCalcScl_bInChart(.rHU_STCS_HipOrCrotchStraight)

            ' bu
            .rBU_BOUS_BodyUnderarmStraight = struc_ScDtl_rValueForKsCalc(sScUnit, "BOUS", iSize, strucScDtl)
            ' BOUS is the last body measure before the armhole group. Its _Calc counterpart is
            ' zeroed at the end of the method, and the value loaded here is not touched again.
            .bBU_BOUS_BodyUnderarmStraight = struc_KsCalcScl_bInChart(.rBU_BOUS_BodyUnderarmStraight)

            ' The armhole group from AHSS to AHFV is read one code at a time. None of these values
            ' feeds any condition in this method, and none has a fallback.
            .rAH_AHSS_ArmholeSeamToSeam = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                         "AHSS", _
                                                         iSize, _
                                                         strucScDtl)
            .bAH_AHSS_ArmholeSeamToSeam = struc_KsCalcScl_bInChart(.rAH_AHSS_ArmholeSeamToSeam)


            .rAV_AHV_ArmholeVertical = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                  "AHV", _
                                                  iSize, _
                                                  strucScDtl)
            .bAV_AHV_ArmholeVertical = struc_KsCalcScl_bInChart(.rAV_AHV_ArmholeVertical)

            .rAE_AHEE_ArmholeEdgeToEdge = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                      "AHEE", _
                                                                      iSize, _
                                                                      strucScDtl)
            .bAE_AHEE_ArmholeEdgeToEdge = struc_KsCalcScl_bInChart(.rAE_AHEE_ArmholeEdgeToEdge)


            .rWE_FRWE_AcrossShoulderSleevelessTrimEdge = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                                     "FRWE", _
                                                                                     iSize, _
                                                                                     strucScDtl)
            .bWE_FRWE_AcrossShoulderSleevelessTrimEdge = struc_KsCalcScl_bInChart(.rWE_FRWE_AcrossShoulderSleevelessTrimEdge)


            ' AHBD and AHLS are read in the same way as the other armhole codes and are not
            ' combined with them here.
            .rAD_AHBD_ArmholeBandDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "AHBD", iSize, strucScDtl)
            .bAD_AHBD_ArmholeBandDepth = struc_KsCalcScl_bInChart(.rAD_AHBD_ArmholeBandDepth)

            .rLS_AHLS_ArmholeStraightLength = struc_ScDtl_rValueForKsCalc(sScUnit, "AHLS", iSize, strucScDtl)
            .bLS_AHLS_ArmholeStraightLength = struc_KsCalcScl_bInChart(.rLS_AHLS_ArmholeStraightLength)

            ' The AHFC chart value is loaded here with its own flag. The separate _If_SzMk_In_AH
            ' field is cleared at the very end, and this method never copies AHFC into it.
            .rFC_AHFC_ArmholeCoursesBetweenFashion = struc_ScDtl_rValueForKsCalc(sScUnit, "AHFC", iSize, strucScDtl)
            .bFC_AHFC_ArmholeCoursesBetweenFashion = struc_KsCalcScl_bInChart(.rFC_AHFC_ArmholeCoursesBetweenFashion)
            .rFS_AHFS_ArmholeFashionedSeamLength = struc_ScDtl_rValueForKsCalc(sScUnit, "AHFS", iSize, strucScDtl)
            .bFS_AHFS_ArmholeFashionedSeamLength = struc_KsCalcScl_bInChart(.rFS_AHFS_ArmholeFashionedSeamLength)

            .rFV_AHFV_ArmholeFashionedSeamVertical = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                                 "AHFV", _
                                                                                 iSize, _
                                                                                 strucScDtl)
            .bFV_AHFV_ArmholeFashionedSeamVertical = struc_KsCalcScl_bInChart(.rFV_AHFV_ArmholeFashionedSeamVertical)

            ' SLSH and DSBK are read with no further use in this method. Neither value takes part
            ' in the carrure-width fallbacks below.
            .rSH_SLSH_SleeveHead = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                  "SLSH", _
                                                  iSize, _
                                                  strucScDtl)
            .bSH_SLSH_SleeveHead = struc_KsCalcScl_bInChart(.rSH_SLSH_SleeveHead)
            .rDR_DSBK_DropFromShoulderToCarrureBodyOrBack = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                                        "DSBK", _
                                                                                        iSize, _
                                                                                        strucScDtl)
            .bDR_DSBK_DropFromShoulderToCarrureBodyOrBack = struc_KsCalcScl_bInChart(.rDR_DSBK_DropFromShoulderToCarrureBodyOrBack)


            ' FRWF is stored unchanged even when it is zero or below. Only its _WS_IfNotInSC
            ' companion, set at the end, can differ from the chart value.
            .rWF_FRWF_WidthAtCarrureBodyOrFront = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                              "FRWF", _
                                                                              iSize, _
                                                                              strucScDtl)
            ' FRWF is read here but is checked against zero only at the end, where its fallback
            ' field is filled.
            .bWF_FRWF_WidthAtCarrureBodyOrFront = struc_KsCalcScl_bInChart(.rWF_FRWF_WidthAtCarrureBodyOrFront)

            .rWR_BKCR_WidthAtCarrureBack = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "BKCR", _
                                                                       iSize, _
                                                                       strucScDtl)
            ' BKCR is read here, and its fallback field is filled at the end.
            .bWR_BKCR_WidthAtCarrureBack = struc_KsCalcScl_bInChart(.rWR_BKCR_WidthAtCarrureBack)


            ' SLUA is the first of four sleeve lengths whose flag also controls a
            ' percentage-factor lookup. The value read here is the chart length. Its _Calc
            ' counterpart is zeroed at the end and is not computed from it here.
            .rUA_SLUA_SleeveUnderarmLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                         "SLUA", _
                                                                         iSize, _
                                                                         strucScDtl)
            .bUA_SLUA_SleeveUnderarmLength = struc_KsCalcScl_bInChart(.rUA_SLUA_SleeveUnderarmLength)

            ' The percentage factor is looked up only when the measurement is in the chart.
            ' Otherwise this method leaves the factor field as it was, because the factor fields
            ' are not among the values reset at the end.
            If .bUA_SLUA_SleeveUnderarmLength = True Then
                ' sc pct fct
                .rUA_SLUA_SleeveUnderarmLength_PctFactor = struc_ScDtl_rPctFactorForScl("SLUA", strucScDtl)
            End If

            ' The factor lookup takes only the chart code and the detail array, not the unit or
            ' the size. Its arguments are therefore the same for every size, while the length read
            ' here depends on both.
            .rOS_SLOS_SleeveTopToCuffEnd = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                  "SLOS", _
                                                  iSize, _
                                                  strucScDtl)
            .bOS_SLOS_SleeveTopToCuffEnd = struc_KsCalcScl_bInChart(.rOS_SLOS_SleeveTopToCuffEnd)
            ' Same rule as the underarm length: the SLOS factor is set only when SLOS is in the
            ' chart.
            If .bOS_SLOS_SleeveTopToCuffEnd = True Then .rOS_SLOS_SleeveTopToCuffEnd_PctFactor = struc_ScDtl_rPctFactorForScl("SLOS", strucScDtl)


            .rOA_SLOA_SleeveFinishedNeckToCuffEnd = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                     "SLOA", _
                                     iSize, _
                                     strucScDtl)
            .bOA_SLOA_SleeveFinishedNeckToCuffEnd = struc_KsCalcScl_bInChart(.rOA_SLOA_SleeveFinishedNeckToCuffEnd)
            ' The SLOA factor is set only when SLOA is in the chart, and is otherwise left
            ' untouched here.
            If .bOA_SLOA_SleeveFinishedNeckToCuffEnd = True Then .rOA_SLOA_SleeveFinishedNeckToCuffEnd_PctFactor = struc_ScDtl_rPctFactorForScl("SLOA", strucScDtl)

            ' SLOC is read and handled in the same way as SLOA above, with its own code and its
            ' own factor field, so the four sleeve factors are never shared between measurements.
            .rOC_SLOC_SleeveCentreNeckToCuffEnd = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                     "SLOC", _
                                                     iSize, _
                                                     strucScDtl)
            .bOC_SLOC_SleeveCentreNeckToCuffEnd = struc_KsCalcScl_bInChart(.rOC_SLOC_SleeveCentreNeckToCuffEnd)
            ' The SLOC factor is set only when SLOC is in the chart, and is otherwise left
            ' untouched here.
            If .bOC_SLOC_SleeveCentreNeckToCuffEnd = True Then .rOC_SLOC_SleeveCentreNeckToCuffEnd_PctFactor = struc_ScDtl_rPctFactorForScl("SLOC", strucScDtl)


            ' Reading FRWF and BKCR does not depend on FRWS, so FRWS may sit after them. It only
            ' has to come before the two fallbacks at the end.
            .rWS_FRWS_AcrossShoulderFinished = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                           "FRWS", _
                                                                           iSize, _
                                                                           strucScDtl)
            ' FRWS is read before both carrure-width fallbacks at the end, which copy it when FRWF
            ' or BKCR is not above zero.
            .bWS_FRWS_AcrossShoulderFinished = struc_KsCalcScl_bInChart(.rWS_FRWS_AcrossShoulderFinished)


            ' NKSS is kept as read. rNO_NKSS_NeckWidthSeamToSeam_Calc is a separate field that is
            ' cleared at the end, so the seam-to-seam width read here is not the calculated one.
            .rNO_NKSS_NeckWidthSeamToSeam = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "NKSS", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bNO_NKSS_NeckWidthSeamToSeam = struc_KsCalcScl_bInChart(.rNO_NKSS_NeckWidthSeamToSeam)


            .rNI_NKI_NeckWidthInside = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                   "NKI", _
                                                                   iSize, _
                                                                   strucScDtl)
            .bNI_NKI_NeckWidthInside = struc_KsCalcScl_bInChart(.rNI_NKI_NeckWidthInside)


            ' The neck drop codes NKV, NKLV, NKBD and NKBL are read independently, and none is
            ' checked against another or against the body lengths above.
            .rND_NKV_NeckDrop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                "NKV", _
                                                                iSize, _
                                                                strucScDtl)
            .bND_NKV_NeckDrop = struc_KsCalcScl_bInChart(.rND_NKV_NeckDrop)


            .rNR_NKLW_NeckWidthLowerMax = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                      "NKLW", _
                                                                      iSize, _
                                                                      strucScDtl)
            .bNR_NKLW_NeckWidthLowerMax = struc_KsCalcScl_bInChart(.rNR_NKLW_NeckWidthLowerMax)

            .rNY_NKLV_NeckDropToLowerMax = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "NKLV", _
                                                                       iSize, _
                                                                       strucScDtl)
            .bNY_NKLV_NeckDropToLowerMax = struc_KsCalcScl_bInChart(.rNY_NKLV_NeckDropToLowerMax)

            .rTD_NKRD_NeckTrimDepth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                  "NKRD", _
                                                                  iSize, _
                                                                  strucScDtl)
            .bTD_NKRD_NeckTrimDepth = struc_KsCalcScl_bInChart(.rTD_NKRD_NeckTrimDepth)

            .rBN_NKBP_NeckWidthBack = struc_ScDtl_rValueForKsCalc(sScUnit, "NKBP", iSize, strucScDtl)
            .bBN_NKBP_NeckWidthBack = struc_KsCalcScl_bInChart(.rBN_NKBP_NeckWidthBack)

            ' STW and STLW are read as plain values with flags and are used in no condition below.
            .rST_STW_StrappingWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                          "STW", _
                                                          iSize, _
                                                          strucScDtl)
            .bST_STW_StrappingWidth = struc_KsCalcScl_bInChart(.rST_STW_StrappingWidth)

            .rSL_STLW_StollingWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                         "STLW", _
                                                         iSize, _
                                                         strucScDtl)
            .bSL_STLW_StollingWidth = struc_KsCalcScl_bInChart(.rSL_STLW_StollingWidth)

            ' SLCD and SLFR are both loaded here as read values. At the end, the combined field
            ' rCD_SLCD_CuffDepth_Or_FoldedCuffDepth is set to zero rather than chosen between
            ' them, so neither value reaches that field in this method.
            .rCD_SLCD_CuffDepth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                         "SLCD", _
                                                         iSize, _
                                                         strucScDtl)
            .bCD_SLCD_CuffDepth = struc_KsCalcScl_bInChart(.rCD_SLCD_CuffDepth)


            ' SLC2 is read into its own field and flag. It does not feed the combined cuff depth
            ' field either.
            .rCI_SLC2_CuffDepthLeft = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                         "SLC2", _
                                                         iSize, _
                                                         strucScDtl)
            .bCI_SLC2_CuffDepthLeft = struc_KsCalcScl_bInChart(.rCI_SLC2_CuffDepthLeft)

            .rCH_SLFR_CuffDepthFolded = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                         "SLFR", _
                                                         iSize, _
                                                         strucScDtl)
            .bCH_SLFR_CuffDepthFolded = struc_KsCalcScl_bInChart(.rCH_SLFR_CuffDepthFolded)

            .rWC_SLWC_CuffWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                        "SLWC", _
                                                        iSize, _
                                                        strucScDtl)
            .bWC_SLWC_CuffWidth = struc_KsCalcScl_bInChart(.rWC_SLWC_CuffWidth)

            ' SLCS and SLUS are loaded as read. Their _Calc fields are zeroed at the end, so the
            ' chart value and the calculated value sit side by side in the record.
            .rSC_SLCS_SleeveCuffStraight = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                       "SLCS", _
                                                                       iSize, _
                                                                       strucScDtl)
            .bSC_SLCS_SleeveCuffStraight = struc_KsCalcScl_bInChart(.rSC_SLCS_SleeveCuffStraight)

            .rSU_SLUS_SleeveUnderarmStraight = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                           "SLUS", _
                                                                           iSize, _
                                                                           strucScDtl)
            .bSU_SLUS_SleeveUnderarmStraight = struc_KsCalcScl_bInChart(.rSU_SLUS_SleeveUnderarmStraight)

            .rSW_SLW_SleeveAtWidest = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                  "SLW", _
                                                                  iSize, _
                                                                  strucScDtl)
            .bSW_SLW_SleeveAtWidest = struc_KsCalcScl_bInChart(.rSW_SLW_SleeveAtWidest)

            ' SLFL is read here, while rFP_SLFL_SleeveCuffEndToElbow_or_Underarm_Div_2 is only
            ' reset to zero at the end. This method does no halving.
            .rFP_SLFL_SleeveCuffEndToElbow = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                         "SLFL", _
                                                                         iSize, _
                                                                         strucScDtl)
            .bFP_SLFL_SleeveCuffEndToElbow = struc_KsCalcScl_bInChart(.rFP_SLFL_SleeveCuffEndToElbow)

            .rSLES_SleeveElbowStraight = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                         "SLES", _
                                                                         iSize, _
                                                                         strucScDtl)
            .bSLES_SleeveElbowStraight = struc_KsCalcScl_bInChart(.rSLES_SleeveElbowStraight)

            ' The elbow and wrist widths are read independently, and neither is bounded by the
            ' sleeve width at its widest.
            .rFA_SLEW_SleeveElbowWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                     "SLEW", _
                                                                     iSize, _
                                                                     strucScDtl)
            .bFA_SLEW_SleeveElbowWidth = struc_KsCalcScl_bInChart(.rFA_SLEW_SleeveElbowWidth)

            .rWA_WRW_SleeveWristWidth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                    "WRW", _
                                                                    iSize, _
                                                                    strucScDtl)
            .bWA_WRW_SleeveWristWidth = struc_KsCalcScl_bInChart(.rWA_WRW_SleeveWristWidth)

            ' WRL keeps its chart value. rWL_WRL_SleeveCuffEndToWrist_Calc is a different field
            ' that is zeroed at the end.
            .rWL_WRL_SleeveCuffEndToWrist = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "WRL", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bWL_WRL_SleeveCuffEndToWrist = struc_KsCalcScl_bInChart(.rWL_WRL_SleeveCuffEndToWrist)

            .rSV_SLV_SleeveVentLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                    "SLV", _
                                                                    iSize, _
                                                                    strucScDtl)
            .bSV_SLV_SleeveVentLength = struc_KsCalcScl_bInChart(.rSV_SLV_SleeveVentLength)

            ' BOET, INST, LDSL and LDBO are read in the same way as the body measures and take
            ' part in no fallback.
            .rET_BOET_ExtraAtTop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                        "BOET", _
                                                        iSize, _
                                                        strucScDtl)
            .bET_BOET_ExtraAtTop = struc_KsCalcScl_bInChart(.rET_BOET_ExtraAtTop)

            .rIT_INST_InSetTop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                             "INST", _
                                                             iSize, _
                                                             strucScDtl)
            .bIT_INST_InSetTop = struc_KsCalcScl_bInChart(.rIT_INST_InSetTop)

            .rLA_LDSL_SetLeadsSleeve = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                   "LDSL", _
                                                                   iSize, _
                                                                   strucScDtl)
            .bLA_LDSL_SetLeadsSleeve = struc_KsCalcScl_bInChart(.rLA_LDSL_SetLeadsSleeve)

            .rLB_LDBO_SetLeadsBodiesOrBacks = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                          "LDBO", _
                                                                          iSize, _
                                                                          strucScDtl)
            .bLB_LDBO_SetLeadsBodiesOrBacks = struc_KsCalcScl_bInChart(.rLB_LDBO_SetLeadsBodiesOrBacks)

            ' The integral-neck and fashioning codes from NKFE to NKBL are loaded one by one, with
            ' no dependency between them.
            .rNKFE_ExtraEndFrontForIntegralNeck = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "NKFE", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bNKFE_ExtraEndFrontForIntegralNeck = struc_KsCalcScl_bInChart(.rNKFE_ExtraEndFrontForIntegralNeck)

            .rNW_NKNF_FrontNeckWidthBetweenFirstFashioning = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "NKNF", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bNW_NKNF_FrontNeckWidthBetweenFirstFashioning = struc_KsCalcScl_bInChart(.rNW_NKNF_FrontNeckWidthBetweenFirstFashioning)

            .rNT_NKLF_NeckDropToEndOfLastFashioning = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "NKLF", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bNT_NKLF_NeckDropToEndOfLastFashioning = struc_KsCalcScl_bInChart(.rNT_NKLF_NeckDropToEndOfLastFashioning)

            .rBW_NKLB_BackNeckWidthBetweenFirstFashioning = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                        "NKLB", _
                                                                        iSize, _
                                                                        strucScDtl)
            .bBW_NKLB_BackNeckWidthBetweenFirstFashioning = struc_KsCalcScl_bInChart(.rBW_NKLB_BackNeckWidthBetweenFirstFashioning)

            .rBD_NKBD_BackNeckDrop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                 "NKBD", _
                                                                 iSize, _
                                                                 strucScDtl)
            .bBD_NKBD_BackNeckDrop = struc_KsCalcScl_bInChart(.rBD_NKBD_BackNeckDrop)

            .rBL_NKBL_BackNeckDropToLinkingLine = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                  "NKBL", _
                                                                  iSize, _
                                                                  strucScDtl)
            .bBL_NKBL_BackNeckDropToLinkingLine = struc_KsCalcScl_bInChart(.rBL_NKBL_BackNeckDropToLinkingLine)

            ' The raglan codes BKRG, FRRG, TBRG, RGV, RGTL, NKRG and RGHR are read independently.
            ' Front and back raglan values are kept in separate fields, and neither is filled from
            ' the other when it is missing.
            .rBR_BKRG_RaglanBack = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                               "BKRG", _
                                                               iSize, _
                                                               strucScDtl)
            .bBR_BKRG_RaglanBack = struc_KsCalcScl_bInChart(.rBR_BKRG_RaglanBack)

            .rFR_FRRG_RaglanFront = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                "FRRG", _
                                                                iSize, _
                                                                strucScDtl)
            .bFR_FRRG_RaglanFront = struc_KsCalcScl_bInChart(.rFR_FRRG_RaglanFront)

            .rBY_TBRG_RaglanTopToBackPressOff = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                            "TBRG", _
                                                                            iSize, _
                                                                            strucScDtl)
            .bBY_TBRG_RaglanTopToBackPressOff = struc_KsCalcScl_bInChart(.rBY_TBRG_RaglanTopToBackPressOff)

            .rRV_RGV_RaglanVertical = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                  "RGV", _
                                                                  iSize, _
                                                                  strucScDtl)
            .bRV_RGV_RaglanVertical = struc_KsCalcScl_bInChart(.rRV_RGV_RaglanVertical)

            .rRT_RGTL_RaglanTubeLength = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                     "RGTL", _
                                                                     iSize, _
                                                                     strucScDtl)
            .bRT_RGTL_RaglanTubeLength = struc_KsCalcScl_bInChart(.rRT_RGTL_RaglanTubeLength)

            .rNS_NKRG_RaglanSleeveTopToMark = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                          "NKRG", _
                                                                          iSize, _
                                                                          strucScDtl)
            .bNS_NKRG_RaglanSleeveTopToMark = struc_KsCalcScl_bInChart(.rNS_NKRG_RaglanSleeveTopToMark)

            .rHR_RGHR_Rag = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                        "RGHR", _
                                                        iSize, _
                                                        strucScDtl)
            .bHR_RGHR_Rag = struc_KsCalcScl_bInChart(.rHR_RGHR_Rag)

            ' The front and back epaulette positions use separate codes, and each gets its own
            ' value and flag.
            .rEF_EPFV_FrontEpauletteFromTop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                          "EPFV", _
                                                                          iSize, _
                                                                          strucScDtl)
            .bEF_EPFV_FrontEpauletteFromTop = struc_KsCalcScl_bInChart(.rEF_EPFV_FrontEpauletteFromTop)

            .rEB_EPBV_BackEpauletteFromTop = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                         "EPBV", _
                                                                         iSize, _
                                                                         strucScDtl)
            .bEB_EPBV_BackEpauletteFromTop = struc_KsCalcScl_bInChart(.rEB_EPBV_BackEpauletteFromTop)

            ' This field is loaded with the code "AAAA" in the same way as any other measurement,
            ' with no special handling.
            .rSE_AAAA_ParteADireitoAposDiminuicoes = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                                                 "AAAA", _
                                                                                 iSize, _
                                                                                 strucScDtl)
            .bSE_AAAA_ParteADireitoAposDiminuicoes = struc_KsCalcScl_bInChart(.rSE_AAAA_ParteADireitoAposDiminuicoes)

            .rSD_SDV_SaddleDepth = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                               "SDV", _
                                                               iSize, _
                                                               strucScDtl)
            .bSD_SDV_SaddleDepth = struc_KsCalcScl_bInChart(.rSD_SDV_SaddleDepth)

            ' The pocket position keys use the form "@PK-POS" rather than a four-letter code. They
            ' are passed to the lookup exactly as written.
            .rAtI_AtPK_FrontPocketPosition = struc_ScDtl_rValueForKsCalc(sScUnit, _
                                                    "@PK-POS", _
                                                    iSize, _
                                                    strucScDtl)
            .bAtI_AtPK_FrontPocketPosition = struc_KsCalcScl_bInChart(.rAtI_AtPK_FrontPocketPosition)
            ' Each front pocket measure uses a code beginning with PK, and the back pocket group
            ' below uses matching codes beginning with PB. The two groups fill different fields,
            ' so in this method a front value never lands in a back field.
            .rPD_PKTD_FrontPocketTotalDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PKTD", iSize, strucScDtl)
            .bPD_PKTD_FrontPocketTotalDepth = struc_KsCalcScl_bInChart(.rPD_PKTD_FrontPocketTotalDepth)
            .rPA_PKSD_FrontPocketSideDepthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PKSD", iSize, strucScDtl)
            .bPA_PKSD_FrontPocketSideDepthKangaroo = struc_KsCalcScl_bInChart(.rPA_PKSD_FrontPocketSideDepthKangaroo)
            .rPW_PKW_FrontPocketWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "PKW", iSize, strucScDtl)
            .bPW_PKW_FrontPocketWidth = struc_KsCalcScl_bInChart(.rPW_PKW_FrontPocketWidth)
            .rPK_PKTW_FrontPocketTopWidthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PKTW", iSize, strucScDtl)
            .bPK_PKTW_FrontPocketTopWidthKangaroo = struc_KsCalcScl_bInChart(.rPK_PKTW_FrontPocketTopWidthKangaroo)
            .rPC_PKFC_FrontPocketFromCentre = struc_ScDtl_rValueForKsCalc(sScUnit, "PKFC", iSize, strucScDtl)
            .bPC_PKFC_FrontPocketFromCentre = struc_KsCalcScl_bInChart(.rPC_PKFC_FrontPocketFromCentre)
            .rPB_PKFT_FrontPocketFromTransfer = struc_ScDtl_rValueForKsCalc(sScUnit, "PKFT", iSize, strucScDtl)
            .bPB_PKFT_FrontPocketFromTransfer = struc_KsCalcScl_bInChart(.rPB_PKFT_FrontPocketFromTransfer)
            .rPS_PKFS_FrontPocketDistanceFromStolle = struc_ScDtl_rValueForKsCalc(sScUnit, "PKFS", iSize, strucScDtl)
            .bPS_PKFS_FrontPocketDistanceFromStolle = struc_KsCalcScl_bInChart(.rPS_PKFS_FrontPocketDistanceFromStolle)
            .rPZ_PKBW_FrontPocketWidthAtBottom = struc_ScDtl_rValueForKsCalc(sScUnit, "PKBW", iSize, strucScDtl)
            .bPZ_PKBW_FrontPocketWidthAtBottom = struc_KsCalcScl_bInChart(.rPZ_PKBW_FrontPocketWidthAtBottom)
            .rPR_PKRD_FrontPocketRibDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PKRD", iSize, strucScDtl)
            .bPR_PKRD_FrontPocketRibDepth = struc_KsCalcScl_bInChart(.rPR_PKRD_FrontPocketRibDepth)
            .rPE_PKFD_FrontPocketDepthOfFlap = struc_ScDtl_rValueForKsCalc(sScUnit, "PKFD", iSize, strucScDtl)
            .bPE_PKFD_FrontPocketDepthOfFlap = struc_KsCalcScl_bInChart(.rPE_PKFD_FrontPocketDepthOfFlap)
            .rPF_PKFM_FrontPocketDepthFlapMarkTo1stPocketMark = struc_ScDtl_rValueForKsCalc(sScUnit, "PKFM", iSize, strucScDtl)
            .bPF_PKFM_FrontPocketDepthFlapMarkTo1stPocketMark = struc_KsCalcScl_bInChart(.rPF_PKFM_FrontPocketDepthFlapMarkTo1stPocketMark)

            'PD
            .rAtPB_BackPocketPosition = struc_ScDtl_rValueForKsCalc(sScUnit, "@PB-POS", iSize, strucScDtl)
            ' The back pocket position uses the "@PB-POS" key, in the same @ form as the front
            ' pocket position, and is flagged on its own value.
            .bAtPB_BackPocketPosition = struc_KsCalcScl_bInChart(.rAtPB_BackPocketPosition)
            .rPBTD_BackPocketTotalDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PBTD", iSize, strucScDtl)
            .bPBTD_BackPocketTotalDepth = struc_KsCalcScl_bInChart(.rPBTD_BackPocketTotalDepth)
            .rPBSD_BackPocketSideDepthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PBSD", iSize, strucScDtl)
            .bPBSD_BackPocketSideDepthKangaroo = struc_KsCalcScl_bInChart(.rPBSD_BackPocketSideDepthKangaroo)
            .rPBW_BackPocketWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "PBW", iSize, strucScDtl)
            .bPBW_BackPocketWidth = struc_KsCalcScl_bInChart(.rPBW_BackPocketWidth)
            .rPBTW_BackPocketTopWidthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PBTW", iSize, strucScDtl)
            .bPBTW_BackPocketTopWidthKangaroo = struc_KsCalcScl_bInChart(.rPBTW_BackPocketTopWidthKangaroo)
            .rPBFC_BackPocketFromCentre = struc_ScDtl_rValueForKsCalc(sScUnit, "PBFC", iSize, strucScDtl)
            .bPBFC_BackPocketFromCentre = struc_KsCalcScl_bInChart(.rPBFC_BackPocketFromCentre)
            .rPBFT_BackPocketFromTransfer = struc_ScDtl_rValueForKsCalc(sScUnit, "PBFT", iSize, strucScDtl)
            .bPBFT_BackPocketFromTransfer = struc_KsCalcScl_bInChart(.rPBFT_BackPocketFromTransfer)
            .rPBFS_BackPocketDistanceFromStolle = struc_ScDtl_rValueForKsCalc(sScUnit, "PBFS", iSize, strucScDtl)
            .bPBFS_BackPocketDistanceFromStolle = struc_KsCalcScl_bInChart(.rPBFS_BackPocketDistanceFromStolle)
            .rPBBW_BackPocketWidthAtBottom = struc_ScDtl_rValueForKsCalc(sScUnit, "PBBW", iSize, strucScDtl)
            .bPBBW_BackPocketWidthAtBottom = struc_KsCalcScl_bInChart(.rPBBW_BackPocketWidthAtBottom)
            .rPBRD_BackPocketRibDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PBRD", iSize, strucScDtl)
            .bPBRD_BackPocketRibDepth = struc_KsCalcScl_bInChart(.rPBRD_BackPocketRibDepth)
            .rPBFD_BackPocketDepthOfFlap = struc_ScDtl_rValueForKsCalc(sScUnit, "PBFD", iSize, strucScDtl)
            .bPBFD_BackPocketDepthOfFlap = struc_KsCalcScl_bInChart(.rPBFD_BackPocketDepthOfFlap)
            .rPBFM_BackPocketDepthFlapMarkTo1stPocketMark = struc_ScDtl_rValueForKsCalc(sScUnit, "PBFM", iSize, strucScDtl)
            .bPBFM_BackPocketDepthFlapMarkTo1stPocketMark = struc_KsCalcScl_bInChart(.rPBFM_BackPocketDepthFlapMarkTo1stPocketMark)

            'PU
            .rAtS_AtPU_FrontUpperPocketPosition = struc_ScDtl_rValueForKsCalc(sScUnit, "@PU-POS", iSize, strucScDtl)
            ' The upper front pocket group starts with "@PU-POS" and then uses codes beginning
            ' with PU. The letters at the front of the field names, such as QD or QA, do not match
            ' these codes. The code string passed to the lookup decides which value is read.
            .bAtS_AtPU_FrontUpperPocketPosition = struc_KsCalcScl_bInChart(.rAtS_AtPU_FrontUpperPocketPosition)

            .rQD_PUTD_FrontUpperPocketTotalDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PUTD", iSize, strucScDtl)
            .bQD_PUTD_FrontUpperPocketTotalDepth = struc_KsCalcScl_bInChart(.rQD_PUTD_FrontUpperPocketTotalDepth)
            .rQA_PUSD_FrontUpperPocketSideDepthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PUSD", iSize, strucScDtl)
            .bQA_PUSD_FrontUpperPocketSideDepthKangaroo = struc_KsCalcScl_bInChart(.rQA_PUSD_FrontUpperPocketSideDepthKangaroo)
            .rQW_PUW_FrontUpperPocketWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "PUW", iSize, strucScDtl)
            .bQW_PUW_FrontUpperPocketWidth = struc_KsCalcScl_bInChart(.rQW_PUW_FrontUpperPocketWidth)
            .rQK_PUTW_FrontUpperPocketTopWidthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PUTW", iSize, strucScDtl)
            .bQK_PUTW_FrontUpperPocketTopWidthKangaroo = struc_KsCalcScl_bInChart(.rQK_PUTW_FrontUpperPocketTopWidthKangaroo)
            .rQC_PUFC_FrontUpperPocketFromCentre = struc_ScDtl_rValueForKsCalc(sScUnit, "PUFC", iSize, strucScDtl)
            .bQC_PUFC_FrontUpperPocketFromCentre = struc_KsCalcScl_bInChart(.rQC_PUFC_FrontUpperPocketFromCentre)
            .rQB_PUTR_FrontUpperPocketFromTransfer = struc_ScDtl_rValueForKsCalc(sScUnit, "PUTR", iSize, strucScDtl)
            .bQB_PUTR_FrontUpperPocketFromTransfer = struc_KsCalcScl_bInChart(.rQB_PUTR_FrontUpperPocketFromTransfer)

            ' rQC_PUFT is a different field from rQC_PUFC above, even though both begin with QC.
            ' Each is read from its own chart code.
            .rQC_PUFT_FrontUpperPocketFromTop = struc_ScDtl_rValueForKsCalc(sScUnit, "PUFT", iSize, strucScDtl)
            .bQC_PUFT_FrontUpperPocketFromTop = struc_KsCalcScl_bInChart(.rQC_PUFT_FrontUpperPocketFromTop)

            .rQS_PUFS_FrontUpperPocketDistanceFromStolle = struc_ScDtl_rValueForKsCalc(sScUnit, "PUFS", iSize, strucScDtl)
            .bQS_PUFS_FrontUpperPocketDistanceFromStolle = struc_KsCalcScl_bInChart(.rQS_PUFS_FrontUpperPocketDistanceFromStolle)
            .rQZ_PUBW_FrontUpperPocketWidthAtBottom = struc_ScDtl_rValueForKsCalc(sScUnit, "PUBW", iSize, strucScDtl)
            .bQZ_PUBW_FrontUpperPocketWidthAtBottom = struc_KsCalcScl_bInChart(.rQZ_PUBW_FrontUpperPocketWidthAtBottom)
            .rQR_PURD_FrontUpperPocketRibDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PURD", iSize, strucScDtl)
            .bQR_PURD_FrontUpperPocketRibDepth = struc_KsCalcScl_bInChart(.rQR_PURD_FrontUpperPocketRibDepth)
            .rQE_PUFD_FrontUpperPocketDepthOfFlap = struc_ScDtl_rValueForKsCalc(sScUnit, "PUFD", iSize, strucScDtl)
            .bQE_PUFD_FrontUpperPocketDepthOfFlap = struc_KsCalcScl_bInChart(.rQE_PUFD_FrontUpperPocketDepthOfFlap)
            .rQF_PUFM_FrontUpperPocketDepthFlapMarkTo1stPocketMark = struc_ScDtl_rValueForKsCalc(sScUnit, "PUFM", iSize, strucScDtl)
            .bQF_PUFM_FrontUpperPocketDepthFlapMarkTo1stPocketMark = struc_KsCalcScl_bInChart(.rQF_PUFM_FrontUpperPocketDepthFlapMarkTo1stPocketMark)

            'PH
            .rAtPH_BackUpperPocketPosition = struc_ScDtl_rValueForKsCalc(sScUnit, "@PH-POS", iSize, strucScDtl)
            ' The upper back pocket group follows the upper front group: "@PH-POS" first, then the
            ' PH codes, each into its own field.
            .bAtPH_BackUpperPocketPosition = struc_KsCalcScl_bInChart(.rAtPH_BackUpperPocketPosition)
            .rPHTD_BackUpperPocketTotalDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PHTD", iSize, strucScDtl)
            .bPHTD_BackUpperPocketTotalDepth = struc_KsCalcScl_bInChart(.rPHTD_BackUpperPocketTotalDepth)
            .rPHSD_BackUpperPocketSideDepthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PHSD", iSize, strucScDtl)
            .bPHSD_BackUpperPocketSideDepthKangaroo = struc_KsCalcScl_bInChart(.rPHSD_BackUpperPocketSideDepthKangaroo)
            .rPHW_BackUpperPocketWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "PHW", iSize, strucScDtl)
            .bPHW_BackUpperPocketWidth = struc_KsCalcScl_bInChart(.rPHW_BackUpperPocketWidth)
            .rPHTW_BackUpperPocketTopWidthKangaroo = struc_ScDtl_rValueForKsCalc(sScUnit, "PHTW", iSize, strucScDtl)
            .bPHTW_BackUpperPocketTopWidthKangaroo = struc_KsCalcScl_bInChart(.rPHTW_BackUpperPocketTopWidthKangaroo)
            .rPHFC_BackUpperPocketFromCentre = struc_ScDtl_rValueForKsCalc(sScUnit, "PHFC", iSize, strucScDtl)
            .bPHFC_BackUpperPocketFromCentre = struc_KsCalcScl_bInChart(.rPHFC_BackUpperPocketFromCentre)
            .rPHTR_BackUpperPocketFromTransfer = struc_ScDtl_rValueForKsCalc(sScUnit, "PHTR", iSize, strucScDtl)
            .bPHTR_BackUpperPocketFromTransfer = struc_KsCalcScl_bInChart(.rPHTR_BackUpperPocketFromTransfer)

            ' PHFT, from top, sits beside PHTR, from transfer. As in the front group, these are
            ' different codes stored in different fields.
            .rPHFT_BackUpperPocketFromTop = struc_ScDtl_rValueForKsCalc(sScUnit, "PHFT", iSize, strucScDtl)
            .bPHFT_BackUpperPocketFromTop = struc_KsCalcScl_bInChart(.rPHFT_BackUpperPocketFromTop)

            .rPHFS_BackUpperPocketDistanceFromStolle = struc_ScDtl_rValueForKsCalc(sScUnit, "PHFS", iSize, strucScDtl)
            .bPHFS_BackUpperPocketDistanceFromStolle = struc_KsCalcScl_bInChart(.rPHFS_BackUpperPocketDistanceFromStolle)
            .rPHBW_BackUpperPocketWidthAtBottom = struc_ScDtl_rValueForKsCalc(sScUnit, "PHBW", iSize, strucScDtl)
            .bPHBW_BackUpperPocketWidthAtBottom = struc_KsCalcScl_bInChart(.rPHBW_BackUpperPocketWidthAtBottom)
            .rPHRD_BackUpperPocketRibDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "PHRD", iSize, strucScDtl)
            .bPHRD_BackUpperPocketRibDepth = struc_KsCalcScl_bInChart(.rPHRD_BackUpperPocketRibDepth)
            .rPHFD_BackUpperPocketDepthOfFlap = struc_ScDtl_rValueForKsCalc(sScUnit, "PHFD", iSize, strucScDtl)
            .bPHFD_BackUpperPocketDepthOfFlap = struc_KsCalcScl_bInChart(.rPHFD_BackUpperPocketDepthOfFlap)
            .rPHFM_BackUpperPocketDepthFlapMarkTo1stPocketMark = struc_ScDtl_rValueForKsCalc(sScUnit, "PHFM", iSize, strucScDtl)
            .bPHFM_BackUpperPocketDepthFlapMarkTo1stPocketMark = struc_KsCalcScl_bInChart(.rPHFM_BackUpperPocketDepthFlapMarkTo1stPocketMark)

            ' fl
            .rPT_PLKW_FrontPlacketWidth = struc_ScDtl_rValueForKsCalc(sScUnit, "PLKW", iSize, strucScDtl)
            ' The placket width and length are read from PLKW and PLKL, with no further use in
            ' this method.
            .bPT_PLKW_FrontPlacketWidth = struc_KsCalcScl_bInChart(.rPT_PLKW_FrontPlacketWidth)
            .rPL_PLKL_FrontPlacketLength = struc_ScDtl_rValueForKsCalc(sScUnit, "PLKL", iSize, strucScDtl)
            .bPL_PLKL_FrontPlacketLength = struc_KsCalcScl_bInChart(.rPL_PLKL_FrontPlacketLength)


            ' BE
            .rBE_WDBD_BackNeckWaterDropTrimDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "WDBD", iSize, strucScDtl)
            ' WDBD sets the back neck water-drop trim depth and its flag. The height, WDBH, is
            ' read next into a different field.
            .bBE_WDBD_BackNeckWaterDropTrimDepth = struc_KsCalcScl_bInChart(.rBE_WDBD_BackNeckWaterDropTrimDepth)
            .rLE_WDBH_BackNeckWaterDropHeight = struc_ScDtl_rValueForKsCalc(sScUnit, "WDBH", iSize, strucScDtl)
            .bLE_WDBH_BackNeckWaterDropHeight = struc_KsCalcScl_bInChart(.rLE_WDBH_BackNeckWaterDropHeight)

            ' FE
            .rFE_WDFD_FrontNeckWaterDropTrimDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "WDFD", iSize, strucScDtl)
            ' WDFD is the front counterpart of WDBD and fills its own field and flag.
            .bFE_WDFD_FrontNeckWaterDropTrimDepth = struc_KsCalcScl_bInChart(.rFE_WDFD_FrontNeckWaterDropTrimDepth)

            ' BE
            .rBE_WDBD_BackNeckWaterDropTrimDepth = struc_ScDtl_rValueForKsCalc(sScUnit, "WDBD", iSize, strucScDtl)
            .bBE_WDBD_BackNeckWaterDropTrimDepth = struc_KsCalcScl_bInChart(.rBE_WDBD_BackNeckWaterDropTrimDepth)



            ' A positive FRWF is copied unchanged; for example, FRWF 360 gives 360 whatever FRWS
            ' holds. A negative FRWF fails the test and falls back to FRWS, just as zero does.
            If .rWF_FRWF_WidthAtCarrureBodyOrFront > 0 Then
                ' When FRWF is not above zero, the fallback field takes the finished
                ' across-shoulder value (FRWS), which was read earlier. The FRWF field itself
                ' keeps its chart value, so only the fallback field changes. For example, FRWF 0
                ' with FRWS 380 gives 380. FRWS may also be zero, and zero then passes through.
                .rWF_FRWF_WidthAtCarrureBodyOrFront_WS_IfNotInSC = .rWF_FRWF_WidthAtCarrureBodyOrFront
            Else
                'Back Reference to WS.
                .rWF_FRWF_WidthAtCarrureBodyOrFront_WS_IfNotInSC = .rWS_FRWS_AcrossShoulderFinished
            End If

            ' This is the same strict above-zero test: BKCR 350 gives 350, while BKCR at zero or
            ' below takes FRWS. The front and back fallbacks are decided separately, so one can
            ' use its chart value while the other uses FRWS.
            If .rWR_BKCR_WidthAtCarrureBack > 0 Then
                ' Same rule as the front: BKCR if above zero, otherwise the FRWS value. The check
                ' depends on FRWS already being loaded above.
                .rWR_BKCR_WidthAtCarrureBack_WS_IfNotInSC = .rWR_BKCR_WidthAtCarrureBack
            Else
                'Back Reference to WS.
                .rWR_BKCR_WidthAtCarrureBack_WS_IfNotInSC = .rWS_FRWS_AcrossShoulderFinished
            End If


            'init sizes 
            .iWB_FRWB_TopOfRibWidth_Ndl = 0
            ' Needle counts are Integer fields, unlike the Real measurement values. They start at
            ' zero so that a later step can fill them for this size.
            .iWC_SLWC_CuffWidth_Ndl = 0

            ' The "_Less_AboveUa" and "_Calc" values from here on are derived later, not read from
            ' the chart. Each is zeroed because the record is reused in place, so a value from an
            ' earlier size would otherwise remain.
            .rFL_FRL_FrontLength_Less_AboveUa = 0

            ' By this point the front length has already had SKL taken off. Even so, both
            ' _Less_AboveUa fields are only reset here and are not computed from either length.
            .rBOVT_BackLength_Less_AboveUa = 0

            .rBH_BOBH_BottomHeight_Calc = 0

            .rWH_WAV_WaistHeight_Calc = 0

            .rBU_BOUS_BodyUnderarmStraight_Calc = 0

            ' The cuff-straight and underarm-straight _Calc fields get the same reset. The chart
            ' values loaded above stay in place.
            .rSC_SLCS_SleeveCuffStraight_Calc = 0

            .rSU_SLUS_SleeveUnderarmStraight_Calc = 0

            ' Only the _Calc value is cleared here. The SLUA percentage factor, whether set
            ' earlier or left over because SLUA was not in the chart, is not reset.
            .rUA_SLUA_SleeveUnderarmLength_Calc = 0

            ' This one field holds either the cuff depth or the folded cuff depth, whichever the
            ' later calculation chooses. It starts at zero.
            .rCD_SLCD_CuffDepth_Or_FoldedCuffDepth = 0

            ' This resets the neck calculation field only. The NKSS chart value and its flag are
            ' not affected.
            .rNO_NKSS_NeckWidthSeamToSeam_Calc = 0

            .rFP_SLFL_SleeveCuffEndToElbow_or_Underarm_Div_2 = 0

            ' This sleeve scaler factor is cleared for each size. The per-measurement factors set
            ' above are not cleared.
            .rPctFactor_For_Sleeve_Scaler = 0

            ' This is the last _Calc reset for the sleeve. The WRL chart value loaded above stays
            ' as read.
            .rWL_WRL_SleeveCuffEndToWrist_Calc = 0


            'Armhole Courses Between Fashion- No longer get this from the Armhole Stitches.
            .rFC_AHFC_ArmholeCoursesBetweenFashion_If_SzMk_In_AH = 0


        End With   ' end of KsCalcScl reset.

    End Sub   ' Sub struc_KsCalcScl_ClearAndLoad

End Module
