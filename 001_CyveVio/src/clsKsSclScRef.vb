''' <summary>
''' Declares plain record structures with public fields and no methods, so all behaviour sits in the
''' code that fills and reads them. Each is a value type: an assignment or a by-value pass copies
''' every field. An array field copies only its reference, so two copies share one array until one
''' side ReDims its own. Array fields declared without bounds are Nothing in a new instance and need
''' ReDim before any element is used. Types marked Friend can be used only inside the same assembly,
''' while the Public ones are also visible to other assemblies.
''' </summary>
Public Structure struc_KsStr
    Public sPanRef As String
    Public sPanPos As String
    Public iSzId As Integer
    Public dUDate As DateTime
    Public dNDate As DateTime
    Public iFillClrTop As Integer
    Public iFillClrBot As Integer
    Public iRibClr As Integer
    Public iClrWayId As Integer
    Public sAnchPos As String
    Public sStrIncRib As String
    Public sStr As String
    ''' <summary>
    ''' Being Long, this field holds totals above Integer.MaxValue (2,147,483,647). A narrowing
    ''' conversion to Integer, such as CInt, throws OverflowException once the value passes that
    ''' limit.
    ''' </summary>
    Public iLoopsTotal As Long
    ''' <summary>
    ''' A default struc_KsStr has this array as Nothing, so it must be sized before indexing. For
    ''' example, ReDim iLoopsClr(3) gives four elements, indices 0 to 3, each starting at 0.
    ''' </summary>
    Public iLoopsClr() As Long
End Structure
Public Structure struc_KsWtCalc
    Public iPan As Integer
    Public iSz As Integer
    Public iLoopsTotal As Long
    ''' <summary>
    ''' After b = a on two struc_KsWtCalc values, b.iLoopsClr and a.iLoopsClr point at one array.
    ''' Setting b.iLoopsClr(0) = 5 therefore also changes a. ReDim b.iLoopsClr(2) gives b a fresh
    ''' array and leaves a untouched.
    ''' </summary>
    Public iLoopsClr() As Long
    ''' <summary>
    ''' Single keeps about seven significant digits, so a weight such as 1234.567 is already at that
    ''' limit. Larger values or repeated sums lose their last decimals.
    ''' </summary>
    Public rGrams As Single
    Public bStriped As Boolean
End Structure
Public Structure struc_Rs
    Public iRsId As Integer
    ''' <summary>
    ''' DateTime is a value type, so both dates default to DateTime.MinValue rather than Nothing. A
    ''' record whose dates were never set carries that value.
    ''' </summary>
    Public dUpdDate As DateTime
    Public dCreDate As DateTime
    Public iUsr As Integer
    Public sDvn As String
    Public iKsId As Integer
    Public iScId As Integer
    Public sRef As String
    Public sRefAlt As String
    Public sDescr As String
    Public iNos As Integer
    Public iNumTrim As Integer
    Public sRibToPlain As String
    Public sOffMachSteam As String
    Public sCoverPage As String
End Structure
''' <summary>
''' Has no array fields, so assigning one struc_RsCom to another gives copies that change
''' independently. Strings are shared, but they cannot be altered in place.
''' </summary>
Public Structure struc_RsCom
    Public iRsId As Integer
    Public sComPos As String
    Public iPos As Integer
    Public sSeq As String
    Public iSectNum As Integer
    Public iSizeNum As Integer
    Public sDescr As String
    Public bFlag As Boolean
End Structure
Public Structure struc_Lang
    Public sLngRef As String
    Public iNum As Integer
    Public sTxt As String
    Public sNoUpd As String
End Structure
''' <summary>
''' For an array of struc_RsStru, an assignment such as arr(i).bAllSame = True changes the stored
''' element in place. The same assignment through a List(Of struc_RsStru) indexer is rejected by the
''' compiler, because the indexer returns a copy. Read the element, change it, then write it back.
''' </summary>
Public Structure struc_RsStru
    Public iPos As Integer
    Public sPan As String
    Public sDescr As String
    Public iNumReq As Integer
    Public iMachNum As Integer
    Public sDorT As String
    Public bAllSame As Boolean      ' Used as a flag not in database, can only be true if all sizes for Pan use same Str
    Public bSameBodyShape As Boolean
    Public sStrucRef As String
    Public bStr As Boolean          ' Used as a flag not in database, can only be true if same structure ref for all Pan sizes
    Public iClr As Integer
    Public sWidScl As String
    Public sLenScl As String
    Public iAttStgId As Integer
    Public iStruPosId As Integer
End Structure
Public Structure struc_RsStruSz
    Public iPos As Integer
    Public iSzId As String
    Public sStrucStyGlobal As String
    Public iRtStruId As Integer
    Public sVerbSect As String
    Public sKnitSys As String
    Public sTxtExtra As String
    Public bFlag As Boolean
End Structure
Public Structure struc_RtStru
    Public iRtStruId As Integer
    Public sRef As String
    Public sDescr As String
    Public sAct As String
    Public iMachID As Integer
    Public sMachDescr As String
End Structure
''' <summary>
''' Every field here is a scalar, DateTime or String, so copies are fully independent. A new
''' instance has Nothing strings, zero numbers, False flags and DateTime.MinValue dates.
''' </summary>
Public Structure struc_RdStruDtl
    Public iRtStruId As Integer
    Public sDvn As String
    Public sGrmCmp As String
    Public iMachNum As Integer
    Public sRef As String
    Public sDescr As String
    Public iUsrID As Integer
    Public dCreTime As DateTime
    Public dUpdTime As DateTime
    Public iGaId As Integer
    Public sRorT As String
    Public iStruTypeID As Integer
    Public sYnUnitLen As String
    Public iAttachId As Integer
    Public iGrdSect As Integer
    Public iGrdLen As Integer
    Public sTrimUnit As String
    Public iTrimNedPerUnit As Integer
    Public iTrimExtraNed As Integer
    Public iTrimNed As Integer
    Public iMainSect As Integer
    Public iMainNumStit As Integer
    ''' <summary>
    ''' rStretch and the other Single fields below keep about seven significant digits. Under Option
    ''' Strict On, storing a Double result in them needs an explicit CSng, which rounds.
    ''' </summary>
    Public rStretch As Single
    Public iYnMainId As Integer
    Public sAct As String
    Public sGorL As String
    Public iRsID As Integer
    Public rRibDepth As Single
    Public rWtNeed As Single
    Public rTimeSet As Single
    Public iDoubleC As Integer
    Public iDoubleT As Integer
End Structure
Public Structure struc_RdStruSect
    Public iRtStruId As Integer
    Public iPos As Integer
    Public iRpt As Integer
    Public iSectNum As Integer
    Public sVorF As String
    Public iCou As Integer
    Public iYnId As Integer
    Public sYn2nd As String
    ''' <summary>
    ''' Single, so a length such as 0.1 is held only approximately. An exact equality test against a
    ''' literal can fail where a tolerance would not.
    ''' </summary>
    Public rYnLen As Single
    Public iYnEnd As Integer
    Public iYnStit As Integer
    Public iFashNum1 As Integer
    Public iFashCou1 As Integer
    Public iFashNum2 As Integer
    Public iFashCou2 As Integer
    Public sComAbove As String
    Public sComSide As String
    Public sComBelow As String
    Public sYnRef As String
    Public sYnDesc As String
End Structure
Public Structure struc_RtStruTxt
    Public iRtStruID As Integer
    Public sGorL As String
    Public iRsId As Integer
    Public sDvn As String
    Public sGrmCmp As String
    Public sRef As String
    Public iMachNum As Integer
    Public iUsrID As Integer
    Public dCreTime As DateTime
    Public dUpdTime As DateTime
    Public sDescr As String
    Public iGaID As Integer
    Public sRorT As String
    Public iStruTypeId As Integer
    Public iAttchID As Integer
    Public sAct As String
    Public sTxtFullPage As String
    Public sTxtHalfPage As String
    Public iTmp As Integer
End Structure
Public Structure struc_RtStruDtlEdt_SzInfo
    Public iSzID As Integer
    Public sSzRef As String
    Public sStruRef As String
    Public iRtStruID As Integer
    Public iMachNum As Integer
    Public iStruForSz As Integer
End Structure
''' <summary>
''' Being Friend, this type cannot appear as a parameter, return type or field type of a Public
''' member of a Public class. The compiler reports that as exposing a less accessible type.
''' </summary>
Friend Structure struc_KsStrHdr
    Public sRef As String
    Public iStrId As Integer
    Public iKsId As Integer
    Public sDescr As String
    Public iUsrID As Integer
    Public dUDate As DateTime
    Public dNDate As DateTime
    Public sUnit As String
    Public iClrWayId As Integer
    Public sAnchPos As String
    Public sStrIncRib As String
End Structure
Public Structure struc_ScKs     '4621 No longer used
    ''' <summary>
    ''' Both arrays start as Nothing and are sized separately. Nothing in the type keeps their
    ''' lengths equal, so each must be checked before indexing.
    ''' </summary>
    Public iSzID() As Integer
    Public sSzID() As String
    Public iGrmTypeID As Integer
    Public sGrmDescr As String
    Public sGrmDescrID As String
    Public iFbId As Integer
    Public sFbDescr As String
    Public sFbStLenDescr As String
End Structure
Public Structure struc_Yn
    Public iYnID As Integer
    Public sDvn As String
    Public sGrmCmp As String
    Public sRef As String
    Public sDescr As String
    Public iUsrID As Integer
    Public dUpdTime As DateTime
    Public dCreTime As DateTime
    Public sIncOil As String
    Public sAct As String
    Public sCountSys As String
    ''' <summary>
    ''' The Single fields here share the same precision limit of about seven significant digits.
    ''' Arithmetic mixing them with a Double produces a Double that must be narrowed to store back.
    ''' </summary>
    Public rNumCmp As Single
    Public rCountCmp As Single
    Public sMoistOil As String
    Public rPctOilAB As Single
    Public rPctMoistRegainAB As Single
    Public rTexAB As Single
    Public rPctOilFF As Single
    Public rPctMoistRegainFF As Single
    Public rTexFF As Single
End Structure
''' <summary>
''' Being Friend, this type is usable only inside the assembly. A copy is independent because it
''' holds no arrays.
''' </summary>
Friend Structure struc_MachTiffDtl
    Public sRef As String
    Public sDescr As String
    Public bUsed As Boolean
    Public iMk6Act As Integer
    Public iMachAct As Integer
    ''' <summary>
    ''' These are plain Integers, so the type itself imposes no range on them. Any bound must be
    ''' enforced by the code that assigns them.
    ''' </summary>
    Public iRed As Integer
    Public iGreen As Integer
    Public iBlue As Integer
End Structure
Friend Structure struc_MachTiffHdr
    Public sRef As String
    Public sDescr As String
    Public sMachType As String
    Public sTiffType As String
    Public sOutPath As String
End Structure
Public Structure struc_Scl
    Public iPos As Integer
    Public sScl As String
    Public sSclSite As String
    Public sSclDisp As String
    Public sDescr As String
End Structure
Public Structure struc_ScDtl
    Public iPos As Integer
    Public sSclBrasaza As String
    Public sFactType As String
    ''' <summary>
    ''' rFact is Double while the per-size values below are Single. Multiplying rFact by an element
    ''' of rValSz yields a Double, which needs CSng to be stored back into rValSz.
    ''' </summary>
    Public rFact As Double
    Public bSameAll As Boolean
    Public iAtInfo As Integer
    Public iRTTypeID As Integer
    Public iAltYnId As Integer
    ''' <summary>
    ''' Starts as Nothing. ReDim Preserve rValSz(n) keeps existing values when growing: going from 0
    ''' to 2 up to 0 to 4 keeps the first three values and adds two zeros. A plain ReDim discards
    ''' them all.
    ''' </summary>
    Public rValSz() As Single
End Structure
Public Structure struc_ScTol
    Public sScl As String
    Public sTolType As String
    Public sTol As String      '4021
End Structure
Public Structure struc_ScTxt
    Public iTxtNum As Integer
    Public sDescr As String
End Structure
Public Structure struc_PanRef
    Public iScKsId As Integer
    Public sGrmCmp As String
    Public iPanNum As Integer
    Public iPanId As Integer
    Public sPanRef As String
    Public sPanDescr As String
    Public iFbId As Integer
    Public sFbDescr As String
    Public sFbStLenDescr As String
    Public sNumPan As String
    Public sSplit As String
    Public iEquPanId As Integer
    Public iRtStruId As Integer
    Public sPanStart As String
    Public iGaId As Integer
    Public iRouteId As Integer
    Public sRouteRef As String
End Structure
''' <summary>
''' The Boolean options below default to False and the Integer ones to 0 in a new instance. A caller
''' that skips a field gets those values, not an error.
''' </summary>
Public Structure struc_TmCalcOpt
    Public sPanRef As String
    Public sPanDescr As String
    Public iPanPos As Integer
    Public sSzId As String  'SzRef
    Public iSzId As Integer
    Public iSzPos As Integer
    Public iMachId As Integer
    Public iPanRouteId As Integer
    Public iNumDummyDips As Integer
    Public sNCIDwellTime As String
    Public iNCINumMov As Integer
    Public bUseMachSlow As Boolean
    Public bUseWoolAcry As Boolean
    Public bUsePreDoubRib As Boolean    '3047
    Public sCwByCourse As String        '3047
    Public sCwByCourseDesc As String    '3047
End Structure
Public Structure struc_TmMnt
    Public sPan As String
    Public iTmMachID As Integer
    Public iSeq As Integer
    Public iSectNo As Integer
    Public sCalcItemRef As String
    Public sCalcItemDescr As String
    ''' <summary>
    ''' Unsized until ReDim. A copy of struc_TmMnt shares this array with the original.
    ''' </summary>
    Public rSzVal() As Single
End Structure
''' <summary>
''' Friend and holding only Integers, so any copy is independent and a new instance has all fields
''' at 0.
''' </summary>
Friend Structure struc_KsDrwSectPos
    Public iSz As Integer
    Public iSeq As Integer
    Public iSect As Integer
    Public iYStart As Integer
    Public iYEnd As Integer
    Public iXLeft As Integer
    Public iXRight As Integer
End Structure
Public Structure struc_PrtHdrInfo
    Public sRef As String
    Public sDescr As String
    Public dDate As DateTime
    Public sInit As String
    Public iInit As String
    Public sAct As String
    Public iCol As Integer
    Public iRow As Integer
    Public sHdrArea As String
    Public iGrdLines As String
    Public iShowData As String
End Structure
Public Structure struc_StrUsedPanSize
    Public sPanRef As String
    Public sPanPos As String
    Public iSzId As Integer
    Public sSzRef As String
    Public sPanDescr As String
    Public iStrNumClr As Integer
End Structure
''' <summary>
''' The two grid flags are separate Booleans, so both can be True or both False at once. The type
''' does not enforce any relationship between them.
''' </summary>
Public Structure struc_ScSclPrtCtrl
    Public sScl As String
    Public bGridOn As Boolean
    Public bGridOff As Boolean
    Public bSzHdr As Boolean
    Public bBlankLine As Boolean
End Structure
''' <summary>
''' Every field is a value or a String, so struc_ShimaExport values can be copied freely without
''' sharing state.
''' </summary>
Public Structure struc_ShimaExport
    Public iGrdKsDtlPos As Integer
    Public sScl As String
    Public iXDir As Integer
    Public iYDir As Integer
    Public iTran As Integer
    Public iRpt As Integer
End Structure
Public Structure struc_KsPrtCol
    Public iType As Integer
    Public sMask As String
    Public rWid As Double
    Public sOpt As String
End Structure
''' <summary>
''' Friend, so struc_KsStrPrn cannot be exposed by Public members of Public classes.
''' </summary>
Friend Structure struc_KsStrPrn
    Public sPanRef As String
    Public sPanPos As String
    Public iSzId As Integer
    Public bHasOutRpt As Boolean
    ''' <summary>
    ''' The five arrays here are separate objects with no common length, and each must be ReDimmed
    ''' on its own. A copy of this structure shares all five with the original until one is
    ''' reallocated.
    ''' </summary>
    Public iCou() As Integer
    Public sClr() As String
    Public sInRpt() As String
    Public sOutRpt() As String
    Public sTxt() As String
End Structure
Friend Structure struc_KsStrByCou
    Public iClr As Integer      '0 = background, 1 to n = background/foreground dips
    Public iRow As Integer
    Public iOutRptNum As Integer
    Public iInRptNum As Integer
    Public iSeq As Integer      '1,2,3,4
    Public iCouInRowSeq As Integer
    Public iCouInRow As Integer
    Public iP1L As Integer
    Public iP1LC As Integer
    Public iP1RC As Integer
    Public iP1R As Integer
    Public iP2L As Integer
    Public iP2LC As Integer
    Public iP2RC As Integer
    Public iP2R As Integer
    ''' <summary>
    ''' Both needle arrays start as Nothing, and copies share them. Giving each copy its own data
    ''' requires a ReDim, or a Clone cast back to Integer().
    ''' </summary>
    Public iNdl1() As Integer
    Public iNdl2() As Integer
    Public iKsDtlPos_Outside As Integer
    Public iKsDtlPos_Center As Integer
    Public iKsDtlPos_Asymetric As Integer
End Structure
''' <summary>
''' Has no array fields, so assigning one struc_KsDrwPosn to another yields a fully independent set
''' of offsets and widths.
''' </summary>
Public Structure struc_KsDrwPosn
    Public sPanRef As String
    Public iPan As Integer
    Public sPanPos As String
    Public iSz As Integer
    Public iSzId As Integer
    Public iYOff As Integer
    Public iXOff As Integer
    Public iCouBUa As Integer
    Public iCouAUa As Integer
    Public iCouOff As Integer
    Public iRavel As Integer
    Public iRib As Integer
    Public sIncRd As String
    Public iCouTot As Integer
    Public iMaxWidL As Integer
    Public iMaxWidR As Integer
    Public iSoWid As Integer
    Public iMaxWidLNdl As Integer '2020
    Public iMaxWidRNdl As Integer '2020
    Public iSoWidNdl As Integer '2020
    Public iXOutsideL As Integer    ' Offset to CDL of last outside left dip to be drawn
    Public iXOutsideR As Integer    ' Offset to CDL of last outside right dip to be drawn
    Public iXInsideL As Integer     ' Offset to CDL of last inside left dip to be drawn
    Public iXInsideR As Integer     ' Offset to CDL of last inside right dip to be drawn
    Public iCentreL As Integer      ' Offset to CDL of CDL when symetric on left side
    Public iCentreR As Integer      ' Offset to CDL of CDL when symetric on right side
    Public bCentNdl As Boolean
    Public iNoSectL As Integer
    Public iNoSectR As Integer
    Public iNoSectN As Integer
    Public iNoSectM As Integer
    Public iNkStartLen As Integer
    Public iNkDrawFrom As Integer
    Public iNkFinWid As Integer
    Public iNkSoWid As Integer
    Public sCouWidOut As String
    Public sCouWidCtr As String
    Public sCouWidAsy As String
End Structure
Public Structure struc_KsScl
    Public iPos As Integer
    Public sScl As String
    Public sMK6Info As String
    Public iNumLines As Integer
    Public sSeq As String
    Public sGraWidLen As String
    Public sSclSite As String
    Public sSclDisp As String
    Public sDescr As String
    Public sPrtSclSite As String
    Public sPrtPfx As String
    Public sPrtSfx As String
End Structure
Public Structure struc_PrtHdr
    Public iRow As Integer
    Public iCol As Integer
    Public iRowColPosn As Integer
    Public iGc As Integer
    Public iSysPrtHdrItem As Integer
    Public sLocate As String
    Public sDescr As String
    Public sHdrNext As String
    Public iNumColUse As Integer
    Public sJustify As String
    Public sSize As String
    Public sSizeRef As String
    Public sBold As String
    Public sItalic As String
    Public sGrid As String
    Public sNoGrid As String
    Public sUnderline As String
    Public sUnderlineCell As String
End Structure
Friend Structure struc_TmMach
    Public iUpToWidth As Integer
    Public rSpeed As Single
End Structure
''' <summary>
''' Several unsized arrays sit alongside scalars. Copying one struc_KsPrtDtl to another shares every
''' array between the two, while the scalars and strings become separate.
''' </summary>
Public Structure struc_KsPrtDtl
    Public sPan As String
    Public iSectNum As Integer
    Public sSeq As String
    Public iSzNum As Integer
    Public sTxtAbove As String
    Public sTxtBelow As String
    Public sTxtSide As String
    Public sTxtAboveArr() As String
    Public sTxtBelowArr() As String
    Public sTxtSideArr() As String
    Public sTxtSectArr() As String
    ''' <summary>
    ''' Each count is its own Integer and is not derived from the arrays above. Nothing here ties a
    ''' count to an array length, so the two can disagree unless the filling code sets both.
    ''' </summary>
    Public iTxtAboveNumLines As Integer
    Public iTxtBelowNumLines As Integer
    Public iTxtSideNumLines As Integer
    Public iTxtSectNumLines As Integer
    Public sSclTxt As String
    Public sSclPreTxt As String
    Public sSclSfxTxt As String
    Public iFashNumLines As Integer
    Public sFash1() As String
    Public sFash2() As String
    Public sFashTxt() As String
    Public iCou As Integer
    Public iCouTot As Integer
    Public sWid As String
    Public sNeckText As String
    Public sSufxText As String
    Public sSectText As String
    Public iGrdKsDtlRow As Integer
    Public sBRASAZAScl As String
End Structure
''' <summary>
''' Holds only scalars and a string pair, so every copy is independent and both Booleans default to
''' False.
''' </summary>
Public Structure struc_KsPrtDtlCouTot
    Public sPan As String
    Public sSeq As String
    Public iSz As Integer
    Public iTotal As Integer
    Public iBelowUa As Integer
    Public iAboveUa As Integer
    Public iTurnedWelt As Integer
    Public bBelowUA As Boolean      '6274
    Public bFoundWelt As Boolean    '6274
End Structure
Public Structure struc_KsPrtPanInfo
    Public sPanRef As String
    Public sPanRoute As String
    Public sKsSclRef As String
    Public sWidSect As String
    Public sWidMk As String
    Public sWidPk As String
End Structure
Public Structure struc_KsPrtPanRoute
    Public sPanRoute As String
    Public iPanRoute As Integer
    Public sPanArea As String
    Public iPanArea As Integer
    Public sGcRef As String
    Public iGcID As Integer
    Public sRef As String
    Public iRefPos As String
End Structure
Public Structure struc_KsPrtRow
    ''' <summary>
    ''' Both arrays are Nothing until sized, and the type does not tie their lengths together.
    ''' </summary>
    Public sRowType() As String
    Public sUnderline As String
    Public sRow() As String
End Structure
Public Structure struc_KsPrtRowStart
    Public sPan As String
    Public sSeq As String
    Public iSzNum As Integer
    Public iRowStart As Integer
    Public iRowEnd As Integer
End Structure
''' <summary>
''' The count and width fields are separate Integers, as in struc_KsPrtDtl. They are not tied to the
''' lengths of the three arrays.
''' </summary>
Public Structure struc_KsPrtTxtPanSize
    Public sPan As String
    Public sSeq As String
    Public iSzNum As Integer
    Public sTxtAbove As String
    Public sTxtBelow As String
    Public sTxtSide As String
    Public sTxtAboveArr() As String
    Public sTxtBelowArr() As String
    Public sTxtSideArr() As String
    Public iTxtAboveNumLines As Integer
    Public iTxtBelowNumLines As Integer
    Public iTxtSideNumLines As Integer
    Public iTxtAboveCharWid As Integer
    Public iTxtBelowCharWid As Integer
    Public iTxtSideCharWid As Integer
End Structure
''' <summary>
''' Wraps one array so that an array of struc_TxtArr holds a separate String array per element, each
''' with its own length.
''' </summary>
Friend Structure struc_TxtArr
    Public sTxt() As String
End Structure
Public Structure struc_KsPrtTxt
    Public bForceBlank As Boolean       '3039
    Public bHasTxt As Boolean
    Public iOverCols As Integer
    Public iNoTxtLines As Integer
    ''' <summary>
    ''' Starts as Nothing. With bHasTxt at its default of False, code that reads sTxt must first
    ''' check the array is not Nothing.
    ''' </summary>
    Public sTxt() As String
End Structure
Public Structure struc_KsRtStruTxt
    Public bAllSame As Boolean ' Only set true if all size retail struct texts are the same
    Public sSzRef As String
    Public iRsId As Integer
    Public sRef As String
    Public sTxtFullPage As String
    Public sTxtHalfPage As String
    Public sTxtExtra As String
    Public sTxtFullPageArr() As String
    Public sTxtHalfPageArr() As String
    Public sTxtExtraArr() As String
    Public iTxtFullPageNumLines As Integer
    Public iTxtHalfPageNumLines As Integer
    Public iTxtExtraNumLines As Integer
    ''' <summary>
    ''' Single widths can hold fractional values, and they default to 0 in a new instance.
    ''' </summary>
    Public rTxtFullMaxWidth As Single
    Public rTxtHalfMaxWidth As Single
    Public bSameBodyShape As Boolean
    Public sBodyShapeRefs As String
    Public sBodyShapeIds As String
    Public sGorL As String
    Public dUpdTime As DateTime
    ''' <summary>
    ''' Both flags start False in a new instance. Because this is a value type, setting one on a
    ''' copy leaves the original unchanged.
    ''' </summary>
    Public bCoverPage As Boolean
    Public bPrinted As Boolean
End Structure
