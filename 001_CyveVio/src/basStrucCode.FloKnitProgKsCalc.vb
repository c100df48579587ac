' Loads, shifts, searches and resets the caller's arrays of knitting program registers, yarn
' records and knit calculation panels. The register loader reads a .KIT file block by block into
' consecutive registers. It decodes each line record as function bit masks, a reset pair or five
' numeric functions. Delete and insert move register contents one slot in place and blank the
' freed slot through struc_FloKnitProgLine_Clear. The yarn loader fills its array from one OleDb
' query with per-column defaults for NULL. The clear routines give each entry's inner arrays fixed
' bounds before zeroing them, and every routine works only on arrays passed ByRef.
Partial Module basStrucCode


    ''' <summary>
    ''' Removes register iReg by moving each later register down one slot, field by field, then
    ''' blanks the last slot with struc_FloKnitProgLine_Clear; the array length does not change.
    ''' Example: with slots 0 to 9 and iReg 3, slot 3 takes slot 4's data and so on up to slot 8
    ''' taking slot 9's, and slot 9 is cleared.
    ''' </summary>
    Public Sub struc_FloKnitProgReg_Delete(ByVal iReg As Integer, ByRef strucFloKnitProg() As struc_FloKnitProg)

        Dim r As Integer
        Dim c As Integer
        Dim i As Integer

        ' The loop must run upward so that slot r + 1 is read before it is itself overwritten;
        ' running downward would copy one register into every slot.
        For r = iReg To UBound(strucFloKnitProg) - 1

            strucFloKnitProg(r).iLinesUsed = strucFloKnitProg(r + 1).iLinesUsed
            strucFloKnitProg(r).bA1 = strucFloKnitProg(r + 1).bA1

            ' The line and function bounds come from the destination register, so the source
            ' register must have sLine and sFunc arrays at least that large.
            For c = 0 To UBound(strucFloKnitProg(r).sLine)
                strucFloKnitProg(r).sLine(c).iCou = strucFloKnitProg(r + 1).sLine(c).iCou
                strucFloKnitProg(r).sLine(c).iRep = strucFloKnitProg(r + 1).sLine(c).iRep
                '> Function
                For i = 0 To UBound(strucFloKnitProg(r).sLine(c).sFunc)
                    strucFloKnitProg(r).sLine(c).sFunc(i) = strucFloKnitProg(r + 1).sLine(c).sFunc(i)
                Next i
            Next c
        Next r

        ' Without this the last slot would still hold a duplicate of the register now in the slot
        ' before it.
        struc_FloKnitProgLine_Clear(UBound(strucFloKnitProg), strucFloKnitProg)

    End Sub

    ''' <summary>
    ''' Opens an empty register at slot iRegBefore - 1 by moving that slot and every later one up by
    ''' one. The array is not grown, so the last register's data is dropped. Example: with slots 0
    ''' to 9 and iRegBefore 4, slot 9 takes slot 8's data, down to slot 4 taking slot 3's, and slot
    ''' 3 is cleared. iRegBefore must be at least 1, because the loop reads slot r - 1.
    ''' </summary>
    Public Sub struc_FloKnitProgReg_Insert(ByVal iRegBefore As Integer, ByRef strucFloKnitProg() As struc_FloKnitProg)

        Dim r As Integer
        Dim c As Integer
        Dim i As Integer

        ' The loop must run downward so that each slot r - 1 is copied up before it is
        ' overwritten.
        For r = UBound(strucFloKnitProg) To iRegBefore Step -1

            strucFloKnitProg(r).iLinesUsed = strucFloKnitProg(r - 1).iLinesUsed
            strucFloKnitProg(r).bA1 = strucFloKnitProg(r - 1).bA1

            For c = 0 To UBound(strucFloKnitProg(r).sLine)
                strucFloKnitProg(r).sLine(c).iCou = strucFloKnitProg(r - 1).sLine(c).iCou
                strucFloKnitProg(r).sLine(c).iRep = strucFloKnitProg(r - 1).sLine(c).iRep
                '> Function
                For i = 0 To UBound(strucFloKnitProg(r).sLine(c).sFunc)
                    strucFloKnitProg(r).sLine(c).sFunc(i) = strucFloKnitProg(r - 1).sLine(c).sFunc(i)
                Next i
            Next c
        Next r

        struc_FloKnitProgLine_Clear(iRegBefore - 1, strucFloKnitProg)

    End Sub

    ''' <summary>
    ''' Returns the index just before the first register whose iLinesUsed is -1. Example: with
    ''' registers 0 to 2 in use and register 3 at -1 the result is 2, and if register 0 is -1 the
    ''' result is -1. Registers after the first -1 are not examined.
    ''' </summary>
    Public Function struc_FloKnitProgReg_iLastReg(ByRef strucFloKnitProg() As struc_FloKnitProg) As Integer

        Dim r As Integer

        ' Starting from the last index gives the right answer for a full array that has no -1
        ' entry.
        struc_FloKnitProgReg_iLastReg = UBound(strucFloKnitProg)
        For r = 0 To UBound(strucFloKnitProg)
            If strucFloKnitProg(r).iLinesUsed = -1 Then
                struc_FloKnitProgReg_iLastReg = r - 1
                Exit For
            End If
        Next r

    End Function

    ''' <summary>
    ''' Reads register file iId into consecutive registers from slot 0 until it has loaded a block
    ''' whose first byte is 1. Slots are written only where the file has data; nothing is cleared
    ''' first. The array needs a slot for every block, and each sLine array needs every index
    ''' reached, including continuation lines. The file must hold every byte read, or the array
    ''' access raises an exception.
    ''' </summary>
    Public Sub struc_FloKnitProgLine_Load(ByVal iId As Integer, ByVal sFloKnitPath As String, ByRef strucFloKnitProg() As struc_FloKnitProg)

        ' 05/01/06 - Load floating knit options

        ' File structure:
        'ByteNo(1) - 1=EOF marker
        ' Floating Knitting Prog 1
        'ByteNo(2,3) Lines used (-1=not used)
        'ByteNo(4) - Work on n1 A1 Bt1=0, A1=1
        'ByteNo(5,6) - Rep 1
        'ByteNo(7) - F=function L=Reset count and function
        '--
        '    Line 1
        '    '----
        '    ByteNo(8,9) Count
        '    ByteNo(10,11) - Function 1
        '    ByteNo(12,13) - Function 2
        '    ByteNo(14,15) - Function 3
        '    ByteNo(16,17) - Function 4
        '    ByteNo(18,19) - Function 5
        '--
        '    Line 2 
        '    -------------------
        'Line 300
        '---------
        '[300]

        ' Variables
        Dim hFile As Integer
        Dim bData() As Byte

        Dim iBitStringIndex As Integer
        Dim iCouterBit As Integer
        Dim iBitString As Integer
        Dim iInputByteIndex As Integer
        Dim iOutputFuncIndex As Integer
        Dim sDataLineString As String
        Dim iBitStringIndexval As Integer
        Dim iFunc As Integer
        Dim iLastProgUsed As Integer
        Dim iNearIndex As Integer
        Dim iIndex As Integer
        Dim iNum As Integer
        Dim sRegIndex As String
        Dim iEndMarker As Integer
        Dim iExtraLines As Integer

        hFile = FreeFile()
        sRegIndex = iId.ToString
        ' Ids below 100 are zero-padded to three digits, so iId 7 reads "007.KIT" and iId 150
        ' reads "150.KIT". sFloKnitPath is joined to the name with no separator added.
        If iId < 100 Then
            sRegIndex = sRegIndex.PadLeft(3, "0"c)
        End If

        iLastProgUsed = -1

        iIndex = 0
        ' The whole file is read at once; a missing file raises an exception here before any
        ' register is touched.
        bData = System.IO.File.ReadAllBytes(sFloKnitPath & sRegIndex & ".KIT")

        iLastProgUsed = iLastProgUsed + 1
        Do

            ' Offsets are relative to iIndex, the start of the current register block. Byte 1 is
            ' the end marker, tested only after the register has been parsed, so the register that
            ' carries it is still loaded.
            iEndMarker = bData(1 + iIndex)

            ' 05/01/06 - Get lines used and in Reg
            strucFloKnitProg(iLastProgUsed).iLinesUsed = bData(2 + iIndex) + bData(3 + iIndex) * 256

            ' 09/01/06 - Set A1 state
            iNum = bData(4 + iIndex)
            ' bA1 is only ever set to True here; a register whose byte is not 1 keeps whatever bA1
            ' its slot already held.
            If iNum = 1 Then
                strucFloKnitProg(iLastProgUsed).bA1 = True
            End If

            ' iFunc is the slot being written, including continuation slots, and iExtraLines
            ' counts those continuations. So iFunc + 1 - iExtraLines is the number of lines
            ' actually read from the file.
            iExtraLines = 0
            iFunc = -1
            ' The line loop ends when the lines read equal iLinesUsed, or when iFunc reaches 299.
            ' Example: iLinesUsed 2 with 20 set bits on the first line stops at iFunc 2, since 2 +
            ' 1 - 1 = 2. The test runs after a line is parsed, so iLinesUsed 0 keeps reading
            ' records until iFunc reaches 299.
            Do

                iFunc = iFunc + 1

                ' The first line record starts 6 bytes into the block and each later one 15 bytes
                ' after the previous. Within a record, bytes 2 and 3 are the repeat count, byte 4
                ' the type character and bytes 5 onward its data.
                If iFunc = 0 Then
                    iIndex = iIndex + 6
                Else
                    iIndex = iIndex + 15
                End If

                strucFloKnitProg(iLastProgUsed).sLine(iFunc).iRep = bData(2 + iIndex) + bData(3 + iIndex) * 256
                ' The type character picks the decoding: "F" gives a count and function bit masks,
                ' "L" a reset pair, and any other value five numeric functions.
                Select Case Chr(bData(4 + iIndex))

                    Case "F"

                        ' Counts are 16-bit values read low byte first; for example bytes 44 and 1
                        ' give 44 + 256 = 300.
                        strucFloKnitProg(iLastProgUsed).sLine(iFunc).iCou = bData(5 + iIndex) + bData(6 + iIndex) * 256

                        iOutputFuncIndex = 0
                        ' Bytes 7 to 14 are eight masks. Each set bit becomes a function text made
                        ' of the byte number (1 to 8) followed by the bit number (0 to 7), lowest
                        ' bit first. Example: a value of 6 in the third mask gives "31" and "32".
                        For iBitStringIndex = 1 To 8

                            iBitString = bData(6 + iBitStringIndex + iIndex)
                            ' Converts byte to binary digits, lowest bit first
                            struc_FloKnitProgLine_Conbin(iBitString, sDataLineString)

                            ' The bit number restarts for each mask byte, so it runs from 0 to at
                            ' most 7.
                            iCouterBit = 0

                            For iBitStringIndexval = 0 To sDataLineString.Length - 1

                                If sDataLineString.Substring(iBitStringIndexval, 1) = "1" And iOutputFuncIndex <= 14 Then
                                    strucFloKnitProg(iLastProgUsed).sLine(iFunc).sFunc(iOutputFuncIndex) = iBitStringIndex.ToString & iCouterBit.ToString
                                    iOutputFuncIndex = iOutputFuncIndex + 1

                                End If

                                ' A line holds functions 0 to 14. As soon as index 14 is filled,
                                ' filling moves to the next slot, marked iCou -3 as a continuation
                                ' and counted in iExtraLines. Example: 20 set bits give 15
                                ' functions on this line and 5 on the next.
                                If iOutputFuncIndex > 14 Then
                                    iOutputFuncIndex = 0
                                    iFunc = iFunc + 1
                                    iExtraLines = iExtraLines + 1
                                    strucFloKnitProg(iLastProgUsed).sLine(iFunc).iCou = -3

                                End If
                                iCouterBit = iCouterBit + 1

                            Next

                        Next

                        ' 2/2/06 - If at end and going on to next func, step back
                        If iOutputFuncIndex = 0 And strucFloKnitProg(iLastProgUsed).sLine(iFunc).iCou = -3 Then
                            iFunc = iFunc - 1
                            iExtraLines = iExtraLines - 1
                        End If

                    Case "L"

                        ' "L" records store iCou -2 and the 16-bit values from bytes 5-6 and 7-8
                        ' in sFunc(0) and sFunc(1).
                        strucFloKnitProg(iLastProgUsed).sLine(iFunc).iCou = -2
                        strucFloKnitProg(iLastProgUsed).sLine(iFunc).sFunc(0) = bData(5 + iIndex) + bData(6 + iIndex) * 256
                        strucFloKnitProg(iLastProgUsed).sLine(iFunc).sFunc(1) = bData(7 + iIndex) + bData(8 + iIndex) * 256

                    Case Else

                        ' Other records store iCou -1 and up to five 16-bit values from bytes 5 to
                        ' 14 in sFunc(0) to sFunc(4). A value of 0 is skipped, leaving whatever
                        ' that entry held before.
                        strucFloKnitProg(iLastProgUsed).sLine(iFunc).iCou = -1

                        iInputByteIndex = 5
                        For iBitStringIndex = 1 To 5
                            If bData(iInputByteIndex + iIndex) + bData(iInputByteIndex + 1 + iIndex) * 256 > 0 Then strucFloKnitProg(iLastProgUsed).sLine(iFunc).sFunc(iBitStringIndex - 1) = bData(iInputByteIndex + iIndex) + (bData(iInputByteIndex + 1 + iIndex) * 256)
                            iInputByteIndex = iInputByteIndex + 2
                        Next iBitStringIndex

                End Select

                ' 09/01/06 - Check that this line goes with this con line!
            Loop Until strucFloKnitProg(iLastProgUsed).iLinesUsed = iFunc + 1 - iExtraLines Or iFunc >= 299

            ' Every register takes 4506 bytes however many lines it uses, so this jumps to the
            ' first byte of the next register. Example: after three lines iFunc is 2 and iIndex is
            ' base + 36; adding (300 - 2) * 15 = 4470 gives base + 4506.
            ' Lines opened with iCou -3 have no bytes of their own, so they are not counted here.
            iIndex = iIndex + ((300 - iFunc + iExtraLines) * 15) 'Point to end of kit prog
            ' The next block, at the offset set just above, fills the next slot.
            iLastProgUsed = iLastProgUsed + 1

        Loop Until iEndMarker = 1 Or iLastProgUsed = iNearIndex

    End Sub

    ''' <summary>
    ''' Writes iValue in binary into sBits, lowest bit first, and leaves iValue at 0. Example: 6
    ''' gives "011"; 0 gives an empty string.
    ''' </summary>
    Private Sub struc_FloKnitProgLine_Conbin(ByRef iValue As Integer, ByRef sBits As String)

        ' Dividing by 2 as a floating value leaves a fraction of 0.5 for odd values, which gives
        ' the digit 1. The loader passes byte values 0 to 255, so the result has at most eight
        ' digits and the loop ends.
        Dim rRemainder As Single, iHalf As Integer
        Dim sBit As String

        sBits = ""
        Do While iValue
            iHalf = Int(iValue / 2)
            rRemainder = (iValue / 2) - Int(iValue / 2)
            sBit = If(rRemainder = 0, "0", "1")
            sBits = sBits & sBit
            iValue = iHalf
        Loop


    End Sub

    ''' <summary>
    ''' Fills strucYn from table Yn using a selector string: "0;42" looks up YnId 42. The array is
    ''' resized to one entry per row. Each field takes its column value, or a default when the
    ''' column is NULL: 0 for numbers, "" for text, Now for both times, "Y" for IncOil and "1" for
    ''' Act. With no matching row the array becomes one entry with iYnID -1, and its other fields
    ''' keep any earlier values.
    ''' </summary>
    Public Sub struc_Yn_Load(ByVal sParam As String, ByRef strucYn() As struc_Yn, ByRef cn As System.Data.OleDb.OleDbConnection)

        Dim aParam() As String
        Dim iRec As Integer

        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim ds As DataSet
        Dim row As DataRow
        Dim sSQL As String

        aParam = Split(sParam, ";")

        da = New System.Data.OleDb.OleDbDataAdapter

        ' Only selector "0" sets a query. The first character of sParam picks the case, and the
        ' text after the first ";" is the id.
        Select Case sParam.Substring(0, 1)

            Case "0" 'Id
                sSQL = "SELECT * FROM Yn WHERE Yn.YnId = ?"

        End Select

        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        If sParam.Substring(0, 1) = "0" Then
            ' OleDb binds "?" placeholders by position, so the parameter name is only a label.
            ' CInt raises an exception if the id text is not numeric.
            cmd.Parameters.AddWithValue("YnId", CInt(aParam(1)))
        End If
        da.SelectCommand = cmd
        ' The mapping names the filled table Yn; it is still read below as Tables(0), the only
        ' table the query fills.
        da.TableMappings.Add("Table", "Yn")
        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        If ds.Tables(0).Rows.Count > 0 Then

            ' Preserve keeps earlier entries up to the new size, but the loop overwrites every
            ' listed field of each kept entry.
            ReDim Preserve strucYn(ds.Tables(0).Rows.Count - 1)
            For iRec = 0 To ds.Tables(0).Rows.Count - 1
                row = ds.Tables(0).Rows(iRec)
                If IsDBNull(row.Item("YnID")) Then
                    strucYn(iRec).iYnID = 0
                Else
                    strucYn(iRec).iYnID = row.Item("YnID")
                End If
                If IsDBNull(row.Item("Dvn")) Then
                    strucYn(iRec).sDvn = ""
                Else
                    strucYn(iRec).sDvn = row.Item("Dvn")
                End If
                If IsDBNull(row.Item("GrmCmp")) Then
                    strucYn(iRec).sGrmCmp = ""
                Else
                    strucYn(iRec).sGrmCmp = row.Item("GrmCmp")
                End If
                If IsDBNull(row.Item("Ref")) Then
                    strucYn(iRec).sRef = ""
                Else
                    strucYn(iRec).sRef = row.Item("Ref")
                End If
                If IsDBNull(row.Item("Descr")) Then
                    strucYn(iRec).sDescr = ""
                Else
                    strucYn(iRec).sDescr = row.Item("Descr")
                End If
                If IsDBNull(row.Item("UsrID")) Then
                    strucYn(iRec).iUsrID = 0
                Else
                    strucYn(iRec).iUsrID = row.Item("UsrID")
                End If
                If IsDBNull(row.Item("UpdTime")) Then
                    strucYn(iRec).dUpdTime = Now
                Else
                    strucYn(iRec).dUpdTime = row.Item("UpdTime")
                End If
                If IsDBNull(row.Item("CreTime")) Then
                    strucYn(iRec).dCreTime = Now
                Else
                    strucYn(iRec).dCreTime = row.Item("CreTime")
                End If
                If IsDBNull(row.Item("IncOil")) Then
                    strucYn(iRec).sIncOil = "Y"
                Else
                    strucYn(iRec).sIncOil = row.Item("IncOil")
                End If
                If IsDBNull(row.Item("Act")) Then
                    strucYn(iRec).sAct = "1"
                Else
                    strucYn(iRec).sAct = row.Item("Act")
                End If
                If IsDBNull(row.Item("CountSys")) Then
                    strucYn(iRec).sCountSys = ""
                Else
                    strucYn(iRec).sCountSys = row.Item("CountSys")
                End If
                If IsDBNull(row.Item("NumCmp")) Then
                    strucYn(iRec).rNumCmp = 0
                Else
                    strucYn(iRec).rNumCmp = row.Item("NumCmp")
                End If
                If IsDBNull(row.Item("CountCmp")) Then
                    strucYn(iRec).rCountCmp = 0
                Else
                    strucYn(iRec).rCountCmp = row.Item("CountCmp")
                End If
                If IsDBNull(row.Item("MoistOil")) Then
                    strucYn(iRec).sMoistOil = ""
                Else
                    strucYn(iRec).sMoistOil = row.Item("MoistOil")
                End If
                If IsDBNull(row.Item("PctOilAB")) Then
                    strucYn(iRec).rPctOilAB = 0
                Else
                    strucYn(iRec).rPctOilAB = row.Item("PctOilAB")
                End If
                If IsDBNull(row.Item("PctMoistRegainAB")) Then
                    strucYn(iRec).rPctMoistRegainAB = 0
                Else
                    strucYn(iRec).rPctMoistRegainAB = row.Item("PctMoistRegainAB")
                End If
                If IsDBNull(row.Item("TexAB")) Then
                    strucYn(iRec).rTexAB = 0
                Else
                    strucYn(iRec).rTexAB = row.Item("TexAB")
                End If
                If IsDBNull(row.Item("PctOilFF")) Then
                    strucYn(iRec).rPctOilFF = 0
                Else
                    strucYn(iRec).rPctOilFF = row.Item("PctOilFF")
                End If
                If IsDBNull(row.Item("PctMoistRegainFF")) Then
                    strucYn(iRec).rPctMoistRegainFF = 0
                Else
                    strucYn(iRec).rPctMoistRegainFF = row.Item("PctMoistRegainFF")
                End If
                If IsDBNull(row.Item("TexFF")) Then
                    strucYn(iRec).rTexFF = 0
                Else
                    strucYn(iRec).rTexFF = row.Item("TexFF")
                End If
                row = Nothing
            Next iRec
        Else
            ReDim Preserve strucYn(0)
            strucYn(0).iYnID = -1
        End If
        ds.Dispose()


    End Sub

    ''' <summary>
    ''' Resets the rib array to four entries, 0 to 3, whatever its earlier size. Each entry gets
    ''' zeroed 20-element iFbNeed, rFash and rBot arrays and empty references.
    ''' </summary>
    Public Sub struc_KsCalcRib_Clear(ByVal sFunc As String, ByRef strucKsCalcRib() As struc_KsCalcRib)

        Dim iRib As Integer
        Dim iFbn As Integer

        ReDim Preserve strucKsCalcRib(3)

        For iRib = 0 To UBound(strucKsCalcRib)
            strucKsCalcRib(iRib).iDRate1 = 0
            strucKsCalcRib(iRib).iDRate2 = 0
            strucKsCalcRib(iRib).iRibId = 0
            strucKsCalcRib(iRib).iRibType = 0
            strucKsCalcRib(iRib).iRtStruDtlId_PanNdl = 0
            strucKsCalcRib(iRib).sRibRef = ""
            strucKsCalcRib(iRib).sRibDesc = ""
            ' ReDim Preserve creates these arrays when absent and trims or pads them to indices 0
            ' to 19; the loop then zeroes any values Preserve kept.
            ReDim Preserve strucKsCalcRib(iRib).iFbNeed(19)
            ReDim Preserve strucKsCalcRib(iRib).rFash(19)
            ReDim Preserve strucKsCalcRib(iRib).rBot(19)
            For iFbn = 0 To 19
                strucKsCalcRib(iRib).iFbNeed(iFbn) = 0
                strucKsCalcRib(iRib).rFash(iFbn) = 0
                strucKsCalcRib(iRib).rBot(iFbn) = 0
            Next iFbn
        Next iRib

    End Sub

    ''' <summary>
    ''' Returns the index of the first entry matching "key;value", or -1. Only the key sPanRef is
    ''' recognised, so "sPanRef;X" finds the first panel whose whole sPanRef equals X, and any other
    ''' key gives -1.
    ''' </summary>
    Public Function struc_KsCalc_iItemPos(ByVal sParam As String, ByRef strucKsCalc() As struc_KsCalc)

        ' sParam = sPanRef;Ref

        ' Variables
        Dim iPc As Integer
        Dim iPos As Integer
        Dim aParam() As String

        aParam = Split(sParam, ";")
        iPos = -1
        struc_KsCalc_iItemPos = -1
        For iPc = 0 To UBound(strucKsCalc)
            Select Case aParam(0)
                Case "sPanRef"
                    If strucKsCalc(iPc).sPanRef = aParam(1) Then
                        struc_KsCalc_iItemPos = iPc
                        Exit For
                    End If
            End Select
        Next iPc

    End Function

    ''' <summary>
    ''' Resets panel entries according to the first ";" field of sFunc. "CLEAR" resets every entry,
    ''' "Y" shrinks the array to one entry and resets it, and any other value resets only the last
    ''' entry. Example: with entries 0 to 4, "CLEAR" resets 0 to 4 and "X" resets only 4. Afterwards
    ''' each reset entry has two rib ratios, twenty widths (0 to 19) and twelve sections (0 to 11).
    ''' </summary>
    Public Sub struc_KsCalc_Clear(ByVal sFunc As String, ByRef strucKsCalc() As struc_KsCalc)

        ' 03/11/05 - Added
        ' 04/11/05 - Added use of ";" function
        ' 17/11/05 - Added new variable lists

        ' Variables
        Dim iAa As Integer
        Dim iPanId As Integer
        Dim iLo As Integer
        Dim iHi As Integer
        Dim aFunc() As String

        ' 04/11/05 - Set array size
        aFunc = Split(sFunc, ";")
        If aFunc(0) = "Y" Then
            ' Preserve keeps entry 0's old contents, which the loop below resets, since iLo and
            ' iHi are then both 0.
            ReDim Preserve strucKsCalc(0)
        End If

        ' Set size of array if clear
        If aFunc(0) = "CLEAR" Then
            iLo = 0
            iHi = UBound(strucKsCalc)
        Else
            iLo = UBound(strucKsCalc)
            iHi = UBound(strucKsCalc)
        End If
        For iPanId = iLo To iHi

            ' > Clear Pan Vars (General)
            strucKsCalc(iPanId).sPanRef = ""
            strucKsCalc(iPanId).sPanDesc = ""
            strucKsCalc(iPanId).sPanStartRef = ""
            strucKsCalc(iPanId).sPanRouteRef = ""
            strucKsCalc(iPanId).rFc = 0
            strucKsCalc(iPanId).rFw = 0
            strucKsCalc(iPanId).rTw = 0
            strucKsCalc(iPanId).rNperCM = 0
            strucKsCalc(iPanId).bRib = False
            ' 23/11/11 - Adding a bRibNo field set to true if rib off is flagged. 
            strucKsCalc(iPanId).bRibNo = False
            strucKsCalc(iPanId).sRibCode = ""
            ' > Clear Pan Vars (Scale)
            strucKsCalc(iPanId).sScl_At = ""
            ' 08/11/11 - New variable for "ScaleAtDepth" 
            strucKsCalc(iPanId).sScl_AtDepth = ""
            strucKsCalc(iPanId).iScl_AtRTTypeID = 0
            strucKsCalc(iPanId).iScl_AtAltYn = 0
            strucKsCalc(iPanId).sScl_WidthStart = ""
            strucKsCalc(iPanId).sScl_WidthMax = ""
            strucKsCalc(iPanId).iDoubRat = 0
            strucKsCalc(iPanId).iRtStruDtlId_PanNdl = 0
            strucKsCalc(iPanId).sWidTxt = ""
            ' Both ratio arrays are resized here, before the ratio loop further down indexes
            ' entries 0 and 1.
            ReDim Preserve strucKsCalc(iPanId).sRibRatio(1)
            ReDim Preserve strucKsCalc(iPanId).sSpecRibRatio(1)
            ' > Clear Pan Rib Data
            strucKsCalc(iPanId).iRib = 0
            strucKsCalc(iPanId).sRibRef = ""
            strucKsCalc(iPanId).iRibType = 0
            strucKsCalc(iPanId).iRibId = 0
            strucKsCalc(iPanId).iDRate1 = 0
            strucKsCalc(iPanId).iDRate2 = 0
            ' > Clear Pan Rib Data (Widen line in Rib)
            strucKsCalc(iPanId).bDropFromTopInWidden = False
            strucKsCalc(iPanId).rWidenLenAtTop = 0
            strucKsCalc(iPanId).bTopMarks = False
            strucKsCalc(iPanId).iLinkingMark = 0
            ' 22/11/05 - Copied here
            ' > Clear Pan Ribbing Ratio
            For iAa = 0 To 1
                strucKsCalc(iPanId).sRibRatio(iAa) = ""
                strucKsCalc(iPanId).sSpecRibRatio(iAa) = ""
            Next iAa
            ' > Clear Pan G1D1 Widths
            ReDim Preserve strucKsCalc(iPanId).rWid(19)
            ReDim Preserve strucKsCalc(iPanId).rBot(19)
            ReDim Preserve strucKsCalc(iPanId).rBotWid(19)
            ReDim Preserve strucKsCalc(iPanId).rCalcBot(19)
            ReDim Preserve strucKsCalc(iPanId).iFbNeedCalc(19)
            ReDim Preserve strucKsCalc(iPanId).iRibFBN(19)
            ReDim Preserve strucKsCalc(iPanId).rFash(19)
            For iAa = 0 To 19
                strucKsCalc(iPanId).rWid(iAa) = 0
                strucKsCalc(iPanId).rBotWid(iAa) = 0
                strucKsCalc(iPanId).rBot(iAa) = 0
                strucKsCalc(iPanId).rCalcBot(iAa) = 0
                strucKsCalc(iPanId).iFbNeedCalc(iAa) = 0
                strucKsCalc(iPanId).iRibFBN(iAa) = 0
                strucKsCalc(iPanId).rFash(iAa) = 0
            Next iAa
            ' > Clear Pan Sects
            ReDim Preserve strucKsCalc(iPanId).iSect(11)
            ReDim Preserve strucKsCalc(iPanId).iSectStart(11)
            For iAa = 0 To 11
                strucKsCalc(iPanId).iSect(iAa) = 0
                strucKsCalc(iPanId).iSectStart(iAa) = 0
            Next iAa

            ' iTopLinkSect is reset to -1 rather than 0, unlike the other numeric fields.
            strucKsCalc(iPanId).iTopLinkSect = -1

        Next iPanId

    End Sub


    ''' <summary>
    ''' Resets the calculation state. Panel positions go to -1, the same value struc_KsCalc_iItemPos
    ''' returns when no panel matches, and flags, ids and method text are cleared. The SysKc and
    ''' SysGen settings are cleared only when bClearAll is True; False leaves them as they were.
    ''' </summary>
    Public Sub struc_KsCalcMain_Clear(ByVal bClearAll As Boolean, ByRef strucKsCalcMain As struc_KsCalcMain)

        ' 01/12/05
        ' 20/04/06 - Added new bits and pieces

        strucKsCalcMain.bAuto = False
        strucKsCalcMain.iPanF1Pos = -1
        strucKsCalcMain.iPanB1Pos = -1
        strucKsCalcMain.iPanS1Pos = -1
        strucKsCalcMain.iPanSLPos = -1
        strucKsCalcMain.iPanSRPos = -1
        strucKsCalcMain.bPanF1andB1sameForRib = False
        strucKsCalcMain.sBodyType = ""
        strucKsCalcMain.iYnId = 0
        strucKsCalcMain.iRtStruDtlId_PanNdl = 0
        strucKsCalcMain.sArmholeFashStrMethod = ""
        strucKsCalcMain.bSclExist_SLEW = False

        If bClearAll = True Then
            strucKsCalcMain.rSysKcShRatio = 0
            strucKsCalcMain.rSysKcShNdl = 0
            strucKsCalcMain.rSysKcShCou = 0
            strucKsCalcMain.iSysKcF1DifWidB1 = 0
            strucKsCalcMain.iSysKcB1DifWidF1 = 0
            strucKsCalcMain.sSysKcS1FashBUA = ""
            strucKsCalcMain.sSysKcS1UseSlew = ""
            strucKsCalcMain.iSysKcWrlFashRate = 0

            ' 12/04/06 - Added new variables
            strucKsCalcMain.sSysKcShOpt_Display = ""
            strucKsCalcMain.sSysKcShOpt_Ref = ""
            strucKsCalcMain.iSysKcShOpt_Id = 0
            strucKsCalcMain.sSysGenCm = ""
            strucKsCalcMain.sSysKcPanFaceTrim = ""
            strucKsCalcMain.sSysKcSzMkPos = ""
            strucKsCalcMain.rSysKcS1AhlPct = 0
            strucKsCalcMain.rSysKcS1AhlCM = 0
            strucKsCalcMain.sSysKcBotToUa = ""
            strucKsCalcMain.sSysKcBotToUaVal = ""
            strucKsCalcMain.sSyskcWidRndBUA = ""
            strucKsCalcMain.sSyskcWidRndAUA = ""
            strucKsCalcMain.sSysKcBdFashAua = ""
            strucKsCalcMain.rSysKcBdS1FashSeam = 0
            strucKsCalcMain.sSysKcBotWidAdj = ""
            strucKsCalcMain.rSysKcF1LenMov2AhFash = 0
            strucKsCalcMain.rSysKcBdIShldSlope = 0
            strucKsCalcMain.sSysKcF1IEnd = ""
            strucKsCalcMain.sSysKcF1ShS = ""
            strucKsCalcMain.sSysKcF1ShW = ""
            strucKsCalcMain.sSysKcF1Sh = ""
            strucKsCalcMain.rSysKcF1WAng = 0
            strucKsCalcMain.sSysKcF1B1Swap = ""
            strucKsCalcMain.sSysKcGarmType = ""
            strucKsCalcMain.sSysKcPock = ""
            strucKsCalcMain.sSysKcPockAct1 = ""
            strucKsCalcMain.sSysKcPockAct1Pos = ""
            strucKsCalcMain.sSysKcPockAct2 = ""
            strucKsCalcMain.sSysKcPockAct2Pos = ""
            strucKsCalcMain.sSysKcPockMkTB = ""
            strucKsCalcMain.sSysKcPockUp = ""
            strucKsCalcMain.sSysKcPockUpAct1 = ""
            strucKsCalcMain.sSysKcPockUpAct1Pos = ""
            strucKsCalcMain.sSysKcPockUpAct2 = ""
            strucKsCalcMain.sSysKcPockUpAct2Pos = ""
            strucKsCalcMain.sSysKcPockUpMkTB = ""
            strucKsCalcMain.sSysKcUaAct = ""
            strucKsCalcMain.sSysKcUaActNdl = ""
            strucKsCalcMain.sSysKcSdBkStr = "" ' 22/11/11 - New var added Sideback flatstrip
        End If

    End Sub


End Module
