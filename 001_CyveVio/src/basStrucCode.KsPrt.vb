' Manages arrays of print-layout structures that callers pass ByRef: each AddRowClear either
' appends a blank row (iRow = -1) or blanks an existing one, and it treats a one-element array
' whose first row has no key value yet as empty, so slot 0 is filled before the array grows. The
' iItemPos functions look rows up with a semicolon-separated parameter string, where the first
' field picks which fields to compare, and they return the first matching index or -1. Detail rows
' hold multi-line text that SplitLinesTxtToArray breaks into per-line arrays, and SetAtoEqualB
' copies one detail row over another. The row-insert routine adds blank rows to the row array and
' then moves the start and end indexes in the row-start array by the same count, so each entry
' still covers its own lines. Callers must create each array with at least element 0 before the
' first add, because every add checks that element.
Partial Module basStrucCode

#Region "struc_KsPrtDtlCouTot"
    ''' <summary>
    ''' Adds a count to one total row. iTotal always grows, and exactly one of iBelowUa or iAboveUa
    ''' grows with it, so on a row cleared by struc_KsPrtDtlCouTot_AddRowClear, iTotal stays equal
    ''' to iBelowUa + iAboveUa. Example: bBelowUA True, bFoundWelt False, iCouToAdd 5 gives iTotal
    ''' +5, iBelowUa +5 and iTurnedWelt +5.
    ''' </summary>
    Public Sub struc_KsPrtDtlCouTot_TotalItem(ByVal iRow As Integer, ByVal iCouToAdd As Integer, ByRef strucKsPrtDtlCouTot() As struc_KsPrtDtlCouTot)

        ''Treat this cou as tot values not being used.
        strucKsPrtDtlCouTot(iRow).iTotal = strucKsPrtDtlCouTot(iRow).iTotal + iCouToAdd
        ' The bBelowUA and bFoundWelt flags must be set on the row before calling, because they
        ' decide which buckets get the count.
        If strucKsPrtDtlCouTot(iRow).bBelowUA = True Then
            strucKsPrtDtlCouTot(iRow).iBelowUa = strucKsPrtDtlCouTot(iRow).iBelowUa + iCouToAdd
            ' iTurnedWelt is a subset of iBelowUa: it only collects below counts added while
            ' bFoundWelt is still False.
            If strucKsPrtDtlCouTot(iRow).bFoundWelt = False Then
                strucKsPrtDtlCouTot(iRow).iTurnedWelt = strucKsPrtDtlCouTot(iRow).iTurnedWelt + iCouToAdd
            End If
        Else
            strucKsPrtDtlCouTot(iRow).iAboveUa = strucKsPrtDtlCouTot(iRow).iAboveUa + iCouToAdd
        End If

    End Sub
    ''' <summary>
    ''' With iRow = -1 a row is added and its index returned; any other iRow blanks that existing
    ''' row in place and returns it unchanged, so it must already be within bounds.
    ''' </summary>
    Public Function struc_KsPrtDtlCouTot_AddRowClear(ByVal iRow As Integer, ByRef strucKsPrtDtlCouTot() As struc_KsPrtDtlCouTot) As Integer

        ''adding row to struc_KsPrtDtlCouTot()
        If iRow = -1 Then
            ' A one-element array whose only row has no sPan is treated as empty, so the first add
            ' reuses index 0 instead of growing to two elements. A row left at index 0 with a
            ' blank sPan is overwritten by the next add.
            If UBound(strucKsPrtDtlCouTot) = 0 And strucKsPrtDtlCouTot(0).sPan = "" Then
                iRow = 0
            Else
                ' Grows by one while keeping existing rows; the new last index becomes the
                ' returned row.
                ReDim Preserve strucKsPrtDtlCouTot(UBound(strucKsPrtDtlCouTot) + 1)
                iRow = UBound(strucKsPrtDtlCouTot)
            End If
        ElseIf iRow = 0 Then

        End If

        ''clearing row of struc_KsPrtDtlCouTot()
        strucKsPrtDtlCouTot(iRow).sPan = ""
        strucKsPrtDtlCouTot(iRow).sSeq = ""
        strucKsPrtDtlCouTot(iRow).iSz = -1
        strucKsPrtDtlCouTot(iRow).iTotal = 0
        strucKsPrtDtlCouTot(iRow).iBelowUa = 0
        strucKsPrtDtlCouTot(iRow).iAboveUa = 0
        strucKsPrtDtlCouTot(iRow).iTurnedWelt = 0
        strucKsPrtDtlCouTot(iRow).bBelowUA = False
        strucKsPrtDtlCouTot(iRow).bFoundWelt = False

        Return iRow

    End Function
#End Region

#Region "strucKsPrtDtl"
    ''' <summary>
    ''' Returns the index of the first detail row matching sParam, or -1. Example:
    ''' "iGrdKsDtlRow_iSzNum;3;2" matches the first row with iGrdKsDtlRow 3 and iSzNum 2, and
    ''' "iGrdKsDtlRow_iSzNum_sPan;3;2;P" also requires sPan "P". An unknown first field matches
    ''' nothing and gives -1.
    ''' </summary>
    Public Function struc_KsPrtDtl_iItemPos(ByVal sParam As String, _
    ByRef strucKsPrtDtl() As struc_KsPrtDtl) As Integer

        ''finds position in strucKsPrtDtl where
        ''this passed in array matches struc data
        ''if no match found then return -1

        Dim iLoop As Integer
        Dim iPos As Integer
        Dim sParamArr() As String

        iPos = -1
        ' Field 0 is the key type and the rest are values in the order of the fields named in it;
        ' the numeric values go through CDbl, so they must be numeric text.
        sParamArr = Split(sParam, ";")

        For iLoop = 0 To UBound(strucKsPrtDtl)
            Select Case sParamArr(0)
                Case Is = "iGrdKsDtlRow_iSzNum"
                    ' VB And evaluates both sides, so every value field named by the key type must
                    ' be present in sParam even when an earlier comparison already fails.
                    If strucKsPrtDtl(iLoop).iGrdKsDtlRow = CDbl(sParamArr(1)) And _
                    strucKsPrtDtl(iLoop).iSzNum = CDbl(sParamArr(2)) Then
                        iPos = iLoop
                        Exit For
                    End If
                Case Is = "iGrdKsDtlRow_iSzNum_sPan"
                    If strucKsPrtDtl(iLoop).iGrdKsDtlRow = CDbl(sParamArr(1)) And _
                    strucKsPrtDtl(iLoop).iSzNum = CDbl(sParamArr(2)) And strucKsPrtDtl(iLoop).sPan = sParamArr(3) Then
                        iPos = iLoop
                        Exit For
                    End If
            End Select
        Next iLoop

        Return iPos

    End Function

    ''' <summary>
    ''' For every detail row, splits the non-blank sTxtAbove, sTxtBelow, sTxtSide and sSectText on
    ''' vbNewLine into their matching line arrays and stores the last line index in the matching
    ''' NumLines field.
    ''' </summary>
    Public Sub struc_KsPrtDtl_SplitLinesTxtToArray(ByRef strucKsPrtDtl() As struc_KsPrtDtl)

        Dim iLoop1 As Integer
        Dim iLoop2 As Integer
        Dim sAboveArray() As String
        Dim sBelowArray() As String
        Dim sSideArray() As String
        Dim sSectArray() As String

        ''splits line breaks to arrays in struc
        For iLoop1 = 0 To UBound(strucKsPrtDtl)
            'Split.
            If strucKsPrtDtl(iLoop1).sTxtAbove <> "" Then
                ' Blank text leaves the row's array and line count as they were, for example the
                ' single blank entry and -1 set by struc_KsPrtDtl_AddRowClear.
                sAboveArray = Split(strucKsPrtDtl(iLoop1).sTxtAbove, vbNewLine)
                ReDim Preserve strucKsPrtDtl(iLoop1).sTxtAboveArr(UBound(sAboveArray))
                ' NumLines holds the last index, not the count: "A" & vbNewLine & "B" gives an
                ' array of two lines and a value of 1, and single-line text gives 0. Text ending
                ' in a newline adds a trailing blank line.
                strucKsPrtDtl(iLoop1).iTxtAboveNumLines = UBound(sAboveArray)
                For iLoop2 = 0 To UBound(sAboveArray)
                    strucKsPrtDtl(iLoop1).sTxtAboveArr(iLoop2) = sAboveArray(iLoop2)
                Next iLoop2
            End If
            If strucKsPrtDtl(iLoop1).sTxtBelow <> "" Then
                sBelowArray = Split(strucKsPrtDtl(iLoop1).sTxtBelow, vbNewLine)
                ReDim Preserve strucKsPrtDtl(iLoop1).sTxtBelowArr(UBound(sBelowArray))
                strucKsPrtDtl(iLoop1).iTxtBelowNumLines = UBound(sBelowArray)
                For iLoop2 = 0 To UBound(sBelowArray)
                    strucKsPrtDtl(iLoop1).sTxtBelowArr(iLoop2) = sBelowArray(iLoop2)
                Next iLoop2
            End If
            If strucKsPrtDtl(iLoop1).sTxtSide <> "" Then
                sSideArray = Split(strucKsPrtDtl(iLoop1).sTxtSide, vbNewLine)
                ReDim Preserve strucKsPrtDtl(iLoop1).sTxtSideArr(UBound(sSideArray))
                strucKsPrtDtl(iLoop1).iTxtSideNumLines = UBound(sSideArray)
                For iLoop2 = 0 To UBound(sSideArray)
                    strucKsPrtDtl(iLoop1).sTxtSideArr(iLoop2) = sSideArray(iLoop2)
                Next iLoop2
            End If
            ' The section text goes to sTxtSectArr and iTxtSectNumLines, not to a field named
            ' after sSectText.
            If strucKsPrtDtl(iLoop1).sSectText <> "" Then
                sSectArray = Split(strucKsPrtDtl(iLoop1).sSectText, vbNewLine)
                ReDim Preserve strucKsPrtDtl(iLoop1).sTxtSectArr(UBound(sSectArray))
                strucKsPrtDtl(iLoop1).iTxtSectNumLines = UBound(sSectArray)
                For iLoop2 = 0 To UBound(sSectArray)
                    strucKsPrtDtl(iLoop1).sTxtSectArr(iLoop2) = sSectArray(iLoop2)
                Next iLoop2
            End If

        Next iLoop1

    End Sub

    ''' <summary>
    ''' Adds or blanks a detail row in the same way as the other AddRowClear functions; a blank sPan
    ''' at index 0 of a one-element array marks the array as empty.
    ''' </summary>
    Public Function struc_KsPrtDtl_AddRowClear(ByVal iRow As Integer, ByRef strucKsPrtDtl() As struc_KsPrtDtl) As Integer

        ''adding row to struc_KsPrtDtl()
        If iRow = -1 Then
            If UBound(strucKsPrtDtl) = 0 And strucKsPrtDtl(0).sPan = "" Then
                iRow = 0
            Else
                ReDim Preserve strucKsPrtDtl(UBound(strucKsPrtDtl) + 1)
                iRow = UBound(strucKsPrtDtl)
            End If
        ElseIf iRow = 0 Then

        End If

        ''clearing row of struc_KsPrtDtl()
        strucKsPrtDtl(iRow).sPan = ""
        strucKsPrtDtl(iRow).iSectNum = -1
        strucKsPrtDtl(iRow).sSeq = ""
        strucKsPrtDtl(iRow).iSzNum = -1

        strucKsPrtDtl(iRow).sTxtAbove = ""
        strucKsPrtDtl(iRow).sTxtBelow = ""
        strucKsPrtDtl(iRow).sTxtSide = ""
        ' Each text array is cut back to one blank entry with a line count of -1, which is the
        ' state that SplitLinesTxtToArray leaves alone for blank text.
        ReDim Preserve strucKsPrtDtl(iRow).sTxtAboveArr(0)
        ReDim Preserve strucKsPrtDtl(iRow).sTxtBelowArr(0)
        ReDim Preserve strucKsPrtDtl(iRow).sTxtSideArr(0)
        ReDim Preserve strucKsPrtDtl(iRow).sTxtSectArr(0)
        strucKsPrtDtl(iRow).sTxtAboveArr(0) = ""
        strucKsPrtDtl(iRow).sTxtBelowArr(0) = ""
        strucKsPrtDtl(iRow).sTxtSideArr(0) = ""
        strucKsPrtDtl(iRow).sTxtSectArr(0) = ""
        strucKsPrtDtl(iRow).iTxtAboveNumLines = -1
        strucKsPrtDtl(iRow).iTxtBelowNumLines = -1
        strucKsPrtDtl(iRow).iTxtSideNumLines = -1
        strucKsPrtDtl(iRow).iTxtSectNumLines = -1

        strucKsPrtDtl(iRow).sSclTxt = ""
        strucKsPrtDtl(iRow).sSclPreTxt = ""
        strucKsPrtDtl(iRow).sSclSfxTxt = ""
        strucKsPrtDtl(iRow).iFashNumLines = -1
        ' The three fash arrays are always set to four entries (0 to 3), the size SetAtoEqualB
        ' relies on when it copies them.
        ReDim Preserve strucKsPrtDtl(iRow).sFash1(3)
        ReDim Preserve strucKsPrtDtl(iRow).sFash2(3)
        ReDim Preserve strucKsPrtDtl(iRow).sFashTxt(3)
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRow).sFash1)
            strucKsPrtDtl(iRow).sFash1(J) = ""
            strucKsPrtDtl(iRow).sFash2(J) = ""
            strucKsPrtDtl(iRow).sFashTxt(J) = ""
        Next J

        strucKsPrtDtl(iRow).iCou = 0
        strucKsPrtDtl(iRow).iCouTot = 0
        strucKsPrtDtl(iRow).sWid = 0
        strucKsPrtDtl(iRow).sNeckText = ""
        strucKsPrtDtl(iRow).sSufxText = ""
        strucKsPrtDtl(iRow).sSectText = ""
        strucKsPrtDtl(iRow).iGrdKsDtlRow = -1
        strucKsPrtDtl(iRow).sBRASAZAScl = ""

        Return iRow

    End Function

    ''' <summary>
    ''' Copies every field of row iRowB into row iRowA of the same array. The four text line arrays
    ''' are resized to B's bounds and filled one element at a time, so A ends up with its own arrays
    ''' instead of sharing B's.
    ''' </summary>
    Public Sub struc_KsPrtDtl_SetAtoEqualB(ByVal iRowA As Integer, ByVal iRowB As Integer, _
    ByRef strucKsPrtDtl() As struc_KsPrtDtl)

        strucKsPrtDtl(iRowA).sPan = strucKsPrtDtl(iRowB).sPan
        strucKsPrtDtl(iRowA).iSectNum = strucKsPrtDtl(iRowB).iSectNum
        strucKsPrtDtl(iRowA).sSeq = strucKsPrtDtl(iRowB).sSeq
        strucKsPrtDtl(iRowA).iSzNum = strucKsPrtDtl(iRowB).iSzNum

        strucKsPrtDtl(iRowA).sTxtAbove = strucKsPrtDtl(iRowB).sTxtAbove
        strucKsPrtDtl(iRowA).sTxtBelow = strucKsPrtDtl(iRowB).sTxtBelow
        strucKsPrtDtl(iRowA).sTxtSide = strucKsPrtDtl(iRowB).sTxtSide
        ' ReDim Preserve sets A's upper bounds to B's, so the copy loops below can run over A's
        ' bounds without indexing past either array.
        ReDim Preserve strucKsPrtDtl(iRowA).sTxtAboveArr(UBound(strucKsPrtDtl(iRowB).sTxtAboveArr))
        ReDim Preserve strucKsPrtDtl(iRowA).sTxtBelowArr(UBound(strucKsPrtDtl(iRowB).sTxtBelowArr))
        ReDim Preserve strucKsPrtDtl(iRowA).sTxtSideArr(UBound(strucKsPrtDtl(iRowB).sTxtSideArr))
        ReDim Preserve strucKsPrtDtl(iRowA).sTxtSectArr(UBound(strucKsPrtDtl(iRowB).sTxtSectArr))
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRowA).sTxtAboveArr)
            strucKsPrtDtl(iRowA).sTxtAboveArr(J) = strucKsPrtDtl(iRowB).sTxtAboveArr(J)
        Next J
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRowA).sTxtBelowArr)
            strucKsPrtDtl(iRowA).sTxtBelowArr(J) = strucKsPrtDtl(iRowB).sTxtBelowArr(J)
        Next J
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRowA).sTxtSideArr)
            strucKsPrtDtl(iRowA).sTxtSideArr(J) = strucKsPrtDtl(iRowB).sTxtSideArr(J)
        Next J
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRowA).sTxtSectArr)
            strucKsPrtDtl(iRowA).sTxtSectArr(J) = strucKsPrtDtl(iRowB).sTxtSectArr(J)
        Next J
        strucKsPrtDtl(iRowA).iTxtAboveNumLines = strucKsPrtDtl(iRowB).iTxtAboveNumLines
        strucKsPrtDtl(iRowA).iTxtBelowNumLines = strucKsPrtDtl(iRowB).iTxtBelowNumLines
        strucKsPrtDtl(iRowA).iTxtSideNumLines = strucKsPrtDtl(iRowB).iTxtSideNumLines
        strucKsPrtDtl(iRowA).iTxtSectNumLines = strucKsPrtDtl(iRowB).iTxtSectNumLines

        strucKsPrtDtl(iRowA).sSclTxt = strucKsPrtDtl(iRowB).sSclTxt
        strucKsPrtDtl(iRowA).sSclPreTxt = strucKsPrtDtl(iRowB).sSclPreTxt
        strucKsPrtDtl(iRowA).sSclSfxTxt = strucKsPrtDtl(iRowB).sSclSfxTxt
        strucKsPrtDtl(iRowA).iFashNumLines = strucKsPrtDtl(iRowB).iFashNumLines
        ' The fash arrays are not resized, so A's sFash1, sFash2 and sFashTxt must be no longer
        ' than B's. Rows prepared by struc_KsPrtDtl_AddRowClear all hold four entries.
        For J As Integer = 0 To UBound(strucKsPrtDtl(iRowA).sFash1)
            strucKsPrtDtl(iRowA).sFash1(J) = strucKsPrtDtl(iRowB).sFash1(J)
            strucKsPrtDtl(iRowA).sFash2(J) = strucKsPrtDtl(iRowB).sFash2(J)
            strucKsPrtDtl(iRowA).sFashTxt(J) = strucKsPrtDtl(iRowB).sFashTxt(J)
        Next J

        strucKsPrtDtl(iRowA).iCou = strucKsPrtDtl(iRowB).iCou
        strucKsPrtDtl(iRowA).iCouTot = strucKsPrtDtl(iRowB).iCouTot
        strucKsPrtDtl(iRowA).sWid = strucKsPrtDtl(iRowB).sWid
        strucKsPrtDtl(iRowA).sNeckText = strucKsPrtDtl(iRowB).sNeckText
        strucKsPrtDtl(iRowA).sSufxText = strucKsPrtDtl(iRowB).sSufxText
        strucKsPrtDtl(iRowA).sSectText = strucKsPrtDtl(iRowB).sSectText
        strucKsPrtDtl(iRowA).iGrdKsDtlRow = strucKsPrtDtl(iRowB).iGrdKsDtlRow
        strucKsPrtDtl(iRowA).sBRASAZAScl = strucKsPrtDtl(iRowB).sBRASAZAScl

    End Sub

#End Region

#Region "struc_KsPrtTxtPanSize"
    ''' <summary>
    ''' Adds or blanks a pan and size text row; index 0 of a one-element array is reused while its
    ''' sPan is blank, and any other iRow must already exist.
    ''' </summary>
    Public Function struc_KsPrtTxtPanSize_AddRowClear(ByVal iRow As Integer, ByRef strucKsPrtTxtPanSize() As struc_KsPrtTxtPanSize) As Integer
        'adding row to struc_KsPrtTxtPanSize()
        If iRow = -1 Then
            If UBound(strucKsPrtTxtPanSize) = 0 And strucKsPrtTxtPanSize(0).sPan = "" Then
                iRow = 0
            Else
                ReDim Preserve strucKsPrtTxtPanSize(UBound(strucKsPrtTxtPanSize) + 1)
                iRow = UBound(strucKsPrtTxtPanSize)
            End If
        ElseIf iRow = 0 Then

        End If

        'clearing row of struc_KsPrtTxtPanSize()
        strucKsPrtTxtPanSize(iRow).sPan = ""
        strucKsPrtTxtPanSize(iRow).sSeq = ""
        strucKsPrtTxtPanSize(iRow).iSzNum = -1
        strucKsPrtTxtPanSize(iRow).sTxtAbove = ""
        strucKsPrtTxtPanSize(iRow).sTxtBelow = ""
        strucKsPrtTxtPanSize(iRow).sTxtSide = ""
        ReDim Preserve strucKsPrtTxtPanSize(iRow).sTxtAboveArr(0)
        ReDim Preserve strucKsPrtTxtPanSize(iRow).sTxtBelowArr(0)
        ReDim Preserve strucKsPrtTxtPanSize(iRow).sTxtSideArr(0)
        strucKsPrtTxtPanSize(iRow).sTxtAboveArr(0) = ""
        strucKsPrtTxtPanSize(iRow).sTxtBelowArr(0) = ""
        strucKsPrtTxtPanSize(iRow).sTxtSideArr(0) = ""
        strucKsPrtTxtPanSize(iRow).iTxtAboveNumLines = -1
        strucKsPrtTxtPanSize(iRow).iTxtBelowNumLines = -1
        strucKsPrtTxtPanSize(iRow).iTxtSideNumLines = -1
        ' Character widths reset to 0, while line counts reset to -1 to match the single blank
        ' entry in each line array.
        strucKsPrtTxtPanSize(iRow).iTxtAboveCharWid = 0
        strucKsPrtTxtPanSize(iRow).iTxtBelowCharWid = 0
        strucKsPrtTxtPanSize(iRow).iTxtSideCharWid = 0

        Return iRow
    End Function

    ''' <summary>
    ''' Supports only the key "sPan_sSeq_iSzNum". Example: "sPan_sSeq_iSzNum;P;S;3" returns the
    ''' first row with sPan "P", sSeq "S" and iSzNum 3, or -1 if none matches.
    ''' </summary>
    Public Function struc_KsPrtTxtPanSize_iItemPos(ByVal sParam As String, _
    ByRef strucKsPrtTxtPanSize() As struc_KsPrtTxtPanSize) As Integer

        ''finds position in strucKsPrtTxtPanSize where
        ''this passed in array matches struc data
        ''if no match found then return -1

        Dim iLoop As Integer
        Dim iPos As Integer
        Dim sParamArr() As String

        iPos = -1
        sParamArr = Split(sParam, ";")

        For iLoop = 0 To UBound(strucKsPrtTxtPanSize)
            Select Case sParamArr(0)
                Case Is = "sPan_sSeq_iSzNum"
                    If strucKsPrtTxtPanSize(iLoop).sPan = sParamArr(1) And _
                    strucKsPrtTxtPanSize(iLoop).sSeq = sParamArr(2) And _
                    strucKsPrtTxtPanSize(iLoop).iSzNum = CDbl(sParamArr(3)) Then
                        iPos = iLoop
                        Exit For
                    End If
            End Select
        Next iLoop

        Return iPos

    End Function

#End Region

#Region "struc_KsPrtCol"
    ''' <summary>
    ''' Column rows use iType = -1 rather than a blank sPan to mark both a cleared row and the empty
    ''' placeholder at index 0.
    ''' </summary>
    Public Function struc_KsPrtCol_AddRowClear(ByVal iRow As Integer, ByRef strucKsPrtCol() As struc_KsPrtCol) As Integer

        ''adding row to struc_KsPrtCol()
        If iRow = -1 Then
            If UBound(strucKsPrtCol) = 0 And strucKsPrtCol(0).iType = -1 Then
                iRow = 0
            Else
                ReDim Preserve strucKsPrtCol(UBound(strucKsPrtCol) + 1)
                iRow = UBound(strucKsPrtCol)
            End If
        ElseIf iRow = 0 Then

        End If

        ''clearing row of struc_KsPrtCol()
        strucKsPrtCol(iRow).iType = -1
        strucKsPrtCol(iRow).sMask = ""
        strucKsPrtCol(iRow).rWid = 0.0
        strucKsPrtCol(iRow).sOpt = ""

        Return iRow

    End Function
#End Region

#Region "struc_KsPrtRow"
    ''' <summary>
    ''' Inserts iNumlines blank print rows, each with iColTotal cells and optionally tagged with
    ''' sRowType in slot iRowType, then adjusts the row-start entries. Example: iNumlines 2 with
    ''' entry iKsPrtRow covering rows 5 to 8 and the next entry covering 9 to 12 gives 5 to 10 and
    ''' 11 to 14.
    ''' </summary>
    Public Sub struc_KsPrtRow_InsertRow_and_update_KsPrtRowStart(ByVal iNumlines As Integer, ByVal iInsPos As Integer, _
    ByVal iColTotal As Integer, ByVal iKsPrtRow As Integer, ByVal sRowType As String, iRowType As Integer, _
    ByVal iMaxRowType As Integer, ByRef strucKsPrtRow() As struc_KsPrtRow, ByRef strucKsPrtRowStart() As struc_KsPrtRowStart)

        ''InsertRow
        For J As Integer = 1 To iNumlines
            ' Each pass first appends a cleared row at the end; with iInsPos = -1 that appended
            ' row is the inserted row.
            Dim iRow As Integer = struc_KsPrtRow_AddRowClear(-1, iColTotal, iMaxRowType, strucKsPrtRow)
            If sRowType <> "" Then
                strucKsPrtRow(iRow).sRowType(iRowType) = sRowType
            End If
            ' With an insert position, every row from the end down to iInsPos + 1 takes the
            ' contents of the row above it, working backwards so that no row is overwritten before
            ' it has been copied. Earlier rows must have at least as many cells and types as the
            ' rows below them.
            If iInsPos <> -1 Then
                For K1 As Integer = UBound(strucKsPrtRow) To iInsPos + 1 Step -1
                    For K2 As Integer = 0 To UBound(strucKsPrtRow(K1).sRowType)
                        ' Concatenating "" turns a Nothing entry into an empty string, so shifted
                        ' rows never carry Nothing.
                        strucKsPrtRow(K1).sRowType(K2) = strucKsPrtRow(K1 - 1).sRowType(K2) & ""
                    Next
                    strucKsPrtRow(K1).sUnderline = strucKsPrtRow(K1 - 1).sUnderline & ""
                    For K2 As Integer = 0 To UBound(strucKsPrtRow(K1).sRow)
                        strucKsPrtRow(K1).sRow(K2) = strucKsPrtRow(K1 - 1).sRow(K2) & ""
                    Next K2
                Next K1
                ' The slot at iInsPos still holds its old contents after the shift, so it is
                ' cleared and tagged here; repeated passes stack the blank rows at iInsPos.
                struc_KsPrtRow_AddRowClear(iInsPos, iColTotal, iMaxRowType, strucKsPrtRow)
                If sRowType <> "" Then
                    strucKsPrtRow(iInsPos).sRowType(iRowType) = sRowType
                End If
            End If
        Next

        ''update iRowStart and iRowEnd in Start struc
        For k As Integer = iKsPrtRow To UBound(strucKsPrtRowStart)
            ' The entry that received the lines only gets a later end; every later entry moves
            ' both start and end down by iNumlines. This runs the same way whether the rows were
            ' inserted or appended.
            If k = iKsPrtRow Then
                strucKsPrtRowStart(k).iRowEnd = strucKsPrtRowStart(k).iRowEnd + iNumlines
            Else
                strucKsPrtRowStart(k).iRowStart = strucKsPrtRowStart(k).iRowStart + iNumlines
                strucKsPrtRowStart(k).iRowEnd = strucKsPrtRowStart(k).iRowEnd + iNumlines
            End If
        Next k

    End Sub
    ''' <summary>
    ''' Adds or blanks a print row, sizing sRowType to iMaxRowType + 1 entries and sRow to iNumCol
    ''' cells, all blank. With iNumCol = 0, sRow becomes an empty array.
    ''' </summary>
    Public Function struc_KsPrtRow_AddRowClear(ByVal iRow As Integer, ByVal iNumCol As Integer, _
    ByVal iMaxRowType As Integer, ByRef strucKsPrtRow() As struc_KsPrtRow) As Integer

        ''adding row to struc_KsPrtRow()
        If iRow = -1 Then
            ' A one-element array whose row has a blank first row type counts as empty. This reads
            ' sRowType(0), so element 0 must already have that array allocated.
            If UBound(strucKsPrtRow) = 0 And strucKsPrtRow(0).sRowType(0) = "" Then
                iRow = 0
            Else
                ReDim Preserve strucKsPrtRow(UBound(strucKsPrtRow) + 1)
                iRow = UBound(strucKsPrtRow)
            End If
        ElseIf iRow = 0 Then

        End If

        ''clearing row of struc_KsPrtRow()
        ReDim Preserve strucKsPrtRow(iRow).sRowType(iMaxRowType)
        For J As Integer = 0 To iMaxRowType
            strucKsPrtRow(iRow).sRowType(J) = ""
        Next J
        strucKsPrtRow(iRow).sUnderline = ""
        ' The cell array is resized to exactly iNumCol entries on every clear, so a reused row
        ' takes on the current column total.
        ReDim Preserve strucKsPrtRow(iRow).sRow(iNumCol - 1)
        For J As Integer = 0 To (iNumCol - 1)
            strucKsPrtRow(iRow).sRow(J) = ""
        Next J

        Return iRow

    End Function
#End Region

#Region "struc_KsPrtRowStart"
    ''' <summary>
    ''' Adds or blanks a row-start entry; index 0 is reused only while both sPan and sSeq are blank,
    ''' and iRowStart and iRowEnd reset to -1.
    ''' </summary>
    Public Function struc_KsPrtRowStart_AddRowClear(ByVal iRow As Integer, ByRef strucKsPrtRowStart() As struc_KsPrtRowStart) As Integer
        'adding row to struc_KsPrtRowStart()
        If iRow = -1 Then
            If UBound(strucKsPrtRowStart) = 0 And strucKsPrtRowStart(0).sPan = "" And strucKsPrtRowStart(0).sSeq = "" Then
                iRow = 0
            Else
                ReDim Preserve strucKsPrtRowStart(UBound(strucKsPrtRowStart) + 1)
                iRow = UBound(strucKsPrtRowStart)
            End If
        ElseIf iRow = 0 Then

        End If

        'clearing row of struc_KsPrtRowStart()
        strucKsPrtRowStart(iRow).sPan = ""
        strucKsPrtRowStart(iRow).sSeq = ""
        strucKsPrtRowStart(iRow).iSzNum = -1
        strucKsPrtRowStart(iRow).iRowStart = -1
        strucKsPrtRowStart(iRow).iRowEnd = -1

        Return iRow
    End Function

    ''' <summary>
    ''' Returns the first row-start entry matching sParam, or -1, by pan, sequence and size, or by
    ''' the row range that contains a given row number.
    ''' </summary>
    Public Function struc_KsPrtRowStart_iItemPos(ByVal sParam As String, _
    ByRef strucKsPrtRowStart() As struc_KsPrtRowStart) As Integer

        ''finds position in strucKsPrtRowStart where
        ''this passed in array matches struc data
        ''if no match found then return -1

        Dim iLoop As Integer
        Dim iPos As Integer
        Dim sParamArr() As String

        iPos = -1
        sParamArr = Split(sParam, ";")

        For iLoop = 0 To UBound(strucKsPrtRowStart)
            Select Case sParamArr(0)
                Case Is = "sPan_sSeq_iSzNum"
                    If strucKsPrtRowStart(iLoop).sPan = sParamArr(1) And _
                    strucKsPrtRowStart(iLoop).sSeq = sParamArr(2) And _
                    strucKsPrtRowStart(iLoop).iSzNum = CDbl(sParamArr(3)) Then
                        iPos = iLoop
                        Exit For
                    End If
                ' The range is inclusive: "between_iRowStart_and_iRowEnd;7" finds the first entry
                ' whose start is at most 7 and whose end is at least 7. Cleared entries with -1 to
                ' -1 can match only -1.
                Case Is = "between_iRowStart_and_iRowEnd"
                    If CDbl(sParamArr(1)) >= strucKsPrtRowStart(iLoop).iRowStart And _
                    CDbl(sParamArr(1)) <= strucKsPrtRowStart(iLoop).iRowEnd Then
                        iPos = iLoop
                        Exit For
                    End If
            End Select
        Next iLoop

        Return iPos

    End Function

#End Region

End Module
