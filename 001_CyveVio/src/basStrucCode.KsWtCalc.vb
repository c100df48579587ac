Partial Module basStrucCode

  ''' <summary>
  ''' Because rValue is ByRef, a negative input also overwrites the caller's variable with 0. Zero
  ''' itself counts as in chart and returns True.
  ''' </summary>
  Private Function struc_KsCalcScl_bInChart(ByRef rValue As Single) As Boolean

    'If rValue will not be in chart, assign closest common value and return FALSE

    Dim bReturn As Boolean = Nothing
    bReturn = False

    'If rValue < 0 then not in chart, assign closest common value and return FALSE
    If rValue < 0 Then
      bReturn = False
      rValue = 0
    Else
      bReturn = True
    End If

    struc_KsCalcScl_bInChart = bReturn

  End Function

  ''' <summary>
  ''' Every item is reset after the resize, so Preserve keeps no old values. iSize 0 leaves an empty
  ''' array. Example: iSize 3, iMaxClrWay 2 gives items 0 to 2, each with iLoopsClr 0 to 2.
  ''' </summary>
  Public Sub struc_KsWtCalc_ClearAndSize(ByVal iSize As Integer, ByVal iMaxClrWay As Integer, ByRef strucKsWtCalc() As struc_KsWtCalc)

    Dim iItem As Integer = Nothing
    Dim iClrWay As Integer = Nothing

    ReDim Preserve strucKsWtCalc(iSize - 1)

    For iItem = 0 To UBound(strucKsWtCalc)
      ' With -1 here, a cleared item matches struc_KsWtCalc_iItemPos only when asked for size -1
      ' and panel -1.
      strucKsWtCalc(iItem).iPan = -1
      strucKsWtCalc(iItem).iSz = -1
      strucKsWtCalc(iItem).iLoopsTotal = 0
      strucKsWtCalc(iItem).rGrams = 0
      strucKsWtCalc(iItem).bStriped = False

      ' iMaxClrWay is the top index, so each item gets iMaxClrWay + 1 counters.
      ReDim Preserve strucKsWtCalc(iItem).iLoopsClr(iMaxClrWay)

      For iClrWay = 0 To iMaxClrWay
        strucKsWtCalc(iItem).iLoopsClr(iClrWay) = 0
      Next iClrWay
    Next iItem

  End Sub

  ''' <summary>
  ''' The first match wins, so later duplicates are never returned. Example: "iSz_iPan;2;5" finds
  ''' iSz 2 and iPan 5. With items present, fewer than three parts raises an error. An unknown first
  ''' part returns -1.
  ''' </summary>
  Public Function struc_KsWtCalc_iItemPos(ByVal sParam As String, ByRef strucKsWtCalc() As struc_KsWtCalc) As Integer

    'Return: iPos = Array item to use (-1 = No matches)

    'sParam = Param1;Param2...
    'Param1 = "iSz_iPan" ('sample array.  Loops total is zero)

    Dim iPos As Integer = Nothing
    Dim sParams() As String = Nothing
    Dim iItem As Integer = Nothing
    iPos = -1

    sParams = Split(sParam, ";")

    For iItem = 0 To UBound(strucKsWtCalc)
      Select Case sParams(0)
        Case "iSz_iPan"
          ' The text parts are converted to numbers for the comparison. And evaluates both sides.
          If strucKsWtCalc(iItem).iSz = sParams(1) And strucKsWtCalc(iItem).iPan = sParams(2) Then
            iPos = iItem
            Exit For
          End If

      End Select
    Next iItem


    struc_KsWtCalc_iItemPos = iPos
  End Function

End Module
