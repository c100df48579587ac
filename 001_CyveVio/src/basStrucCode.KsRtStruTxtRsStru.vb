Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module basStrucCode

#Region " struc_KsRtStruTxt "

#Region " struc_KsRtStruTxt_LoadForCoverPage "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Map data out of the .sCoverPage of the struc_Rs passed in.
    ''' </summary>
    ''' <param name="iKsRtStruTxtPos"></param>
    ''' <param name="strucKsRtStruTxt"></param>
    ''' <param name="strucRs"></param>
    ''' --------------------------------------------------------------------------------
    Public Sub struc_KsRtStruTxt_LoadForCoverPage(ByVal iKsRtStruTxtPos As Integer, _
                            ByRef strucKsRtStruTxt() As struc_KsRtStruTxt, _
                            ByVal strucRs() As struc_Rs)
        Dim iCntr As Integer
        Dim strArr1() As String, strArr2() As String, strArr3() As String

        ' Only the half-page text is filled, from the cover page. Full-page and extra are set to
        ' "" here, so their branches below always take the Else path and end with one-element
        ' arrays and a count of -1.
        strucKsRtStruTxt(iKsRtStruTxtPos).sRef = strucRs(0).sRef
        strucKsRtStruTxt(iKsRtStruTxtPos).sGorL = "L"
        strucKsRtStruTxt(iKsRtStruTxtPos).bCoverPage = True
        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage = ""
        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage = strucRs(0).sCoverPage
        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtra = ""
        strucKsRtStruTxt(iKsRtStruTxtPos).bSameBodyShape = True

        If strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage <> "" Then

            ' split on carriage return so can evaluate each line in turn.

            strArr1 = Split(strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage, vbNewLine)

            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(UBound(strArr1))
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtFullPageNumLines = UBound(strArr1)

            ' display and record each line of text in turn

            For iCntr = 0 To UBound(strArr1)
                ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                If strArr1(iCntr) = "" Then
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(iCntr) = " "
                Else
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(iCntr) = strArr1(iCntr)
                End If
            Next
        Else
            ' ReDim Preserve to (0) keeps one element, and any value already in it, so index 0
            ' stays valid. The -1 count is the no-text marker that the copy and compare routines
            ' test.
            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(0)
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtFullPageNumLines = -1
        End If

        If strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage <> "" Then

            ' split on carriage return so can evaluate each line in turn.

            strArr2 = Split(strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage, vbNewLine)

            ' Split breaks only on the full CR+LF pair of vbNewLine, so a lone CR or LF stays
            ' inside a line.
            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(UBound(strArr2))
            ' The count holds UBound, which is the number of lines minus one. For example, "A" &
            ' vbNewLine & "B" splits into 2 lines and stores 1. A trailing vbNewLine adds a final
            ' empty line, which is then stored as " ".
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtHalfPageNumLines = UBound(strArr2)

            ' display and record each line of text in turn

            For iCntr = 0 To UBound(strArr2)
                ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                If strArr2(iCntr) = "" Then
                    ' A blank line is stored as a single space, so a counted line is never "".
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(iCntr) = " "
                Else
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(iCntr) = strArr2(iCntr)
                End If
            Next
        Else
            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(0)
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtHalfPageNumLines = -1
        End If

        If strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtra <> "" Then

            ' split on carriage return so can evaluate each line in turn.

            strArr3 = Split(strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtra, vbNewLine)

            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(UBound(strArr3))
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtExtraNumLines = UBound(strArr3)

            ' display and record each line of text in turn

            For iCntr = 0 To UBound(strArr3)
                ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                If strArr3(iCntr) = "" Then
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(iCntr) = " "
                Else
                    strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(iCntr) = strArr3(iCntr)
                End If
            Next
        Else
            ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(0)
            strucKsRtStruTxt(iKsRtStruTxtPos).iTxtExtraNumLines = -1
        End If

    End Sub

#End Region

#Region " struc_KsRtStruTxt_AddText "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Move the text for a given RsStruc for a given RS into a struc_KsRtStruTxt() .
    ''' </summary>
    ''' <param name="iKsRtStruTxtPos"></param>
    ''' <param name="strucKsRtStruTxt"></param>
    ''' <param name="iRsStruPos"></param>
    ''' <param name="strucRsStru"></param>
    ''' <param name="iRsStruSzPos"></param>
    ''' <param name="strucRsStruSz"></param>
    ''' <param name="cn"></param>
    ''' <remarks>
    ''' Consolidate details for the 'text' from the two sources used into a single 
    ''' struc_KsRtStruTxt record
    ''' 1. struc_RtStruTxt contains the text for a specific BodyShape/Style
    ''' 2. struc_RsStruSz which may hold a TxtExtra for a Stru that grows within a size for
    '''    a specific RS (i.e. variations of text along a group of stems that are perceived as 
    '''    unique)
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Sub struc_KsRtStruTxt_AddText(ByVal iKsRtStruTxtPos As Integer, _
                                            ByRef strucKsRtStruTxt() As struc_KsRtStruTxt, _
                                            ByVal iRsStruPos As Integer, _
                                            ByRef strucRsStru() As struc_RsStru, _
                                            ByVal iRsStruSzPos As Integer, _
                                            ByRef strucRsStruSz() As struc_RsStruSz, _
                                            ByRef cn As OleDbConnection)

        Dim strucRtStruTxt(0) As struc_RtStruTxt

        ' "*NOTUSED*" is preset so the test below can tell whether the load filled the record. If
        ' sRef is not overwritten, the record at iKsRtStruTxtPos is left exactly as it was.
        strucRtStruTxt(0).sRef = "*NOTUSED*"
        struc_RtStruTxt_Load("0;" & strucRsStruSz(iRsStruSzPos).iRtStruId.ToString, strucRtStruTxt, cn)

        ' return the following for the RtStruId in strucRtStruTxt:
        ' .lId, .sRef, .sGorL, .dUpdTime, .sTxtFullPage, .sTxtHalfPage

        ' returns the following for the Stru/Sz for a given RS:
        ' .sTxtExtra

        If strucRtStruTxt(0).sRef <> "*NOTUSED*" Then

            strucKsRtStruTxt(iKsRtStruTxtPos).sRef = strucRtStruTxt(0).sRef
            strucKsRtStruTxt(iKsRtStruTxtPos).sGorL = strucRtStruTxt(0).sGorL
            strucKsRtStruTxt(iKsRtStruTxtPos).dUpdTime = strucRtStruTxt(0).dUpdTime
            strucKsRtStruTxt(iKsRtStruTxtPos).bCoverPage = False
            strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage = strucRtStruTxt(0).sTxtFullPage
            strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage = strucRtStruTxt(0).sTxtHalfPage
            ' The extra text comes from the size row for this RS, not from the text record.
            strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtra = strucRsStruSz(iRsStruSzPos).sTxtExtra

            If strucRsStru(iRsStruPos).bSameBodyShape Then
                strucKsRtStruTxt(iKsRtStruTxtPos).bSameBodyShape = True
            Else
                strucKsRtStruTxt(iKsRtStruTxtPos).bSameBodyShape = False
            End If

            Dim iCntr As Integer
            Dim strArr1() As String, strArr2() As String, strArr3() As String

            If strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage <> "" Then

                ' split on carriage return so can evaluate each line in turn.

                strArr1 = Split(strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPage, vbNewLine)

                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(UBound(strArr1))
                ' As in the cover-page load, the count is UBound, so 3 lines store 2 and no text
                ' stores -1.
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtFullPageNumLines = UBound(strArr1)

                ' display and record each line of text in turn

                For iCntr = 0 To UBound(strArr1)
                    ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                    If strArr1(iCntr) = "" Then
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(iCntr) = " "
                    Else
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(iCntr) = strArr1(iCntr)
                    End If
                Next
            Else
                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtFullPageArr(0)
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtFullPageNumLines = -1
            End If

            If strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage <> "" Then

                ' split on carriage return so can evaluate each line in turn.

                strArr2 = Split(strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPage, vbNewLine)

                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(UBound(strArr2))
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtHalfPageNumLines = UBound(strArr2)

                ' display and record each line of text in turn

                For iCntr = 0 To UBound(strArr2)
                    ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                    If strArr2(iCntr) = "" Then
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(iCntr) = " "
                    Else
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(iCntr) = strArr2(iCntr)
                    End If
                Next
            Else
                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtHalfPageArr(0)
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtHalfPageNumLines = -1
            End If

            ' This tests the size row's text, which equals the sTxtExtra copied above. Both must
            ' change together if the source of the extra text changes.
            If strucRsStruSz(iRsStruSzPos).sTxtExtra <> "" Then

                ' split on carriage return so can evaluate each line in turn.

                strArr3 = Split(strucRsStruSz(iRsStruSzPos).sTxtExtra, vbNewLine)

                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(UBound(strArr3))
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtExtraNumLines = UBound(strArr3)

                ' display and record each line of text in turn

                For iCntr = 0 To UBound(strArr3)
                    ' Deal with empty Stz descriptions (seems to be an issue with Access !!!)
                    If strArr3(iCntr) = "" Then
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(iCntr) = " "
                    Else
                        strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(iCntr) = strArr3(iCntr)
                    End If
                Next
            Else
                ReDim Preserve strucKsRtStruTxt(iKsRtStruTxtPos).sTxtExtraArr(0)
                strucKsRtStruTxt(iKsRtStruTxtPos).iTxtExtraNumLines = -1
            End If
        End If

    End Sub

#End Region

#Region " struc_KsRtStruTxt_iAddBlankRow "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Resize strucRsTxt(); add blank record and return the position reference.
    ''' </summary>
    ''' <param name="strucKsRtStruTxt"></param>
    ''' <returns>Returns the position of the blank record.</returns>
    ''' --------------------------------------------------------------------------------
    Public Function struc_KsRtStruTxt_iAddBlankRow(ByRef strucKsRtStruTxt() As struc_KsRtStruTxt) As Integer

        Dim iPos As Integer

        ' String.Concat with "" turns a Nothing sRef into "", so slot 0 is reused both when it was
        ' never filled and when it holds an empty sRef. The caller must give the returned row a
        ' non-empty sRef. Otherwise the next call hands back slot 0 again and overwrites it.
        If String.Concat(strucKsRtStruTxt(0).sRef, "") = "" Then
            ' First time in so use the record at position 0
            iPos = 0
        Else
            ' Add record and use its position
            Array.Resize(strucKsRtStruTxt, UBound(strucKsRtStruTxt) + 2)
            ' Resizing to UBound + 2 adds exactly one row. For example, UBound 3 (4 rows) becomes
            ' 5 rows, and the new row is at index 4.
            iPos = UBound(strucKsRtStruTxt)
        End If

        strucKsRtStruTxt(iPos).sRef = ""
        strucKsRtStruTxt(iPos).iRsId = 0
        strucKsRtStruTxt(iPos).bAllSame = True
        strucKsRtStruTxt(iPos).sSzRef = ""
        strucKsRtStruTxt(iPos).sTxtFullPage = ""
        strucKsRtStruTxt(iPos).sTxtHalfPage = ""
        strucKsRtStruTxt(iPos).sTxtExtra = ""
        ' Each line array keeps one element so index 0 can always be read. The -1 counts below
        ' mark all three sections as having no text.
        Array.Resize(strucKsRtStruTxt(iPos).sTxtFullPageArr, 1)
        Array.Resize(strucKsRtStruTxt(iPos).sTxtHalfPageArr, 1)
        Array.Resize(strucKsRtStruTxt(iPos).sTxtExtraArr, 1)
        strucKsRtStruTxt(iPos).iTxtFullPageNumLines = -1
        strucKsRtStruTxt(iPos).iTxtHalfPageNumLines = -1
        strucKsRtStruTxt(iPos).iTxtExtraNumLines = -1
        strucKsRtStruTxt(iPos).rTxtFullMaxWidth = -1
        strucKsRtStruTxt(iPos).rTxtHalfMaxWidth = -1
        strucKsRtStruTxt(iPos).bSameBodyShape = False
        strucKsRtStruTxt(iPos).sBodyShapeRefs = ""
        strucKsRtStruTxt(iPos).sBodyShapeIds = ""
        strucKsRtStruTxt(iPos).sGorL = ""
        strucKsRtStruTxt(iPos).bPrinted = False

        struc_KsRtStruTxt_iAddBlankRow = iPos
    End Function

#End Region

#Region " struc_KsRtStruTxt_CopyFromAtoB "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Copy data from the struc_KsRtStruTxt(iPosFrom) to the struc_KsRtStruTxt(iPosTo).
    ''' </summary>
    ''' <param name="iPosFrom"></param>
    ''' <param name="iPosTo"></param>
    ''' <param name="strucKsRtStruTxtFrom"></param>
    ''' <param name="strucKsRtStruTxtTo"></param>
    ''' --------------------------------------------------------------------------------
    Public Sub struc_KsRtStruTxt_CopyFromAtoB(ByVal iPosFrom As Integer, ByVal iPosTo As Integer, _
                                    ByRef strucKsRtStruTxtFrom() As struc_KsRtStruTxt, _
                                    ByRef strucKsRtStruTxtTo() As struc_KsRtStruTxt)

        Dim iCntr As Integer
        strucKsRtStruTxtTo(iPosTo).bAllSame = strucKsRtStruTxtFrom(iPosFrom).bAllSame
        strucKsRtStruTxtTo(iPosTo).sSzRef = strucKsRtStruTxtFrom(iPosFrom).sSzRef
        strucKsRtStruTxtTo(iPosTo).iRsId = strucKsRtStruTxtFrom(iPosFrom).iRsId
        strucKsRtStruTxtTo(iPosTo).sRef = strucKsRtStruTxtFrom(iPosFrom).sRef
        strucKsRtStruTxtTo(iPosTo).sTxtFullPage = strucKsRtStruTxtFrom(iPosFrom).sTxtFullPage
        strucKsRtStruTxtTo(iPosTo).sTxtHalfPage = strucKsRtStruTxtFrom(iPosFrom).sTxtHalfPage
        strucKsRtStruTxtTo(iPosTo).sTxtExtra = strucKsRtStruTxtFrom(iPosFrom).sTxtExtra
        strucKsRtStruTxtTo(iPosTo).iTxtFullPageNumLines = strucKsRtStruTxtFrom(iPosFrom).iTxtFullPageNumLines
        strucKsRtStruTxtTo(iPosTo).iTxtHalfPageNumLines = strucKsRtStruTxtFrom(iPosFrom).iTxtHalfPageNumLines
        strucKsRtStruTxtTo(iPosTo).iTxtExtraNumLines = strucKsRtStruTxtFrom(iPosFrom).iTxtExtraNumLines
        ' Each destination line array takes its source's length, so the loops below can copy every
        ' counted line. Each count must not exceed its source array's UBound.
        Array.Resize(strucKsRtStruTxtTo(iPosTo).sTxtFullPageArr, UBound(strucKsRtStruTxtFrom(iPosFrom).sTxtFullPageArr) + 1)
        Array.Resize(strucKsRtStruTxtTo(iPosTo).sTxtHalfPageArr, UBound(strucKsRtStruTxtFrom(iPosFrom).sTxtHalfPageArr) + 1)
        Array.Resize(strucKsRtStruTxtTo(iPosTo).sTxtExtraArr, UBound(strucKsRtStruTxtFrom(iPosFrom).sTxtExtraArr) + 1)

        ' With no text, element 0 is set to "", unlike a blank line, which the load routines store
        ' as " ".
        If strucKsRtStruTxtTo(iPosTo).iTxtFullPageNumLines = -1 Then
            strucKsRtStruTxtTo(iPosTo).sTxtFullPageArr(0) = ""
        Else
            For iCntr = 0 To strucKsRtStruTxtTo(iPosTo).iTxtFullPageNumLines
                strucKsRtStruTxtTo(iPosTo).sTxtFullPageArr(iCntr) = strucKsRtStruTxtFrom(iPosFrom).sTxtFullPageArr(iCntr)
            Next
        End If
        If strucKsRtStruTxtTo(iPosTo).iTxtHalfPageNumLines = -1 Then
            strucKsRtStruTxtTo(iPosTo).sTxtHalfPageArr(0) = ""
        Else
            For iCntr = 0 To strucKsRtStruTxtTo(iPosTo).iTxtHalfPageNumLines
                strucKsRtStruTxtTo(iPosTo).sTxtHalfPageArr(iCntr) = strucKsRtStruTxtFrom(iPosFrom).sTxtHalfPageArr(iCntr)
            Next
        End If
        If strucKsRtStruTxtTo(iPosTo).iTxtExtraNumLines = -1 Then
            strucKsRtStruTxtTo(iPosTo).sTxtExtraArr(0) = ""
        Else
            For iCntr = 0 To strucKsRtStruTxtTo(iPosTo).iTxtExtraNumLines
                strucKsRtStruTxtTo(iPosTo).sTxtExtraArr(iCntr) = strucKsRtStruTxtFrom(iPosFrom).sTxtExtraArr(iCntr)
            Next
        End If

        ' these values are used as the initial setting after loading in the text into the TextGrid
        strucKsRtStruTxtTo(iPosTo).rTxtFullMaxWidth = strucKsRtStruTxtFrom(iPosFrom).rTxtFullMaxWidth
        strucKsRtStruTxtTo(iPosTo).rTxtHalfMaxWidth = strucKsRtStruTxtFrom(iPosFrom).rTxtHalfMaxWidth

        strucKsRtStruTxtTo(iPosTo).bSameBodyShape = strucKsRtStruTxtFrom(iPosFrom).bSameBodyShape
        strucKsRtStruTxtTo(iPosTo).sBodyShapeRefs = strucKsRtStruTxtFrom(iPosFrom).sBodyShapeRefs
        strucKsRtStruTxtTo(iPosTo).sBodyShapeIds = strucKsRtStruTxtFrom(iPosFrom).sBodyShapeIds
        strucKsRtStruTxtTo(iPosTo).sGorL = strucKsRtStruTxtFrom(iPosFrom).sGorL
        strucKsRtStruTxtTo(iPosTo).dUpdTime = strucKsRtStruTxtFrom(iPosFrom).dUpdTime
        strucKsRtStruTxtTo(iPosTo).bPrinted = strucKsRtStruTxtFrom(iPosFrom).bPrinted

    End Sub

#End Region

#Region " struc_KsRtStruTxt_iCompairAtoB "

    ''' --------------------------------------------------------------------------------
    ''' <param name="strucKsRtStruTxtLookFor"></param>
    ''' <param name="strucKsRtStruLookIn"></param>
    ''' <returns>Returns the position of the first full match, or -1.</returns>
    ''' --------------------------------------------------------------------------------
    Public Function struc_KsRtStruTxt_iCompairAtoB(ByRef strucKsRtStruTxtLookFor() As struc_KsRtStruTxt, _
                                        ByRef strucKsRtStruLookIn() As struc_KsRtStruTxt) As Integer
        ' Finds the first record in strucKsRtStruLookIn equal to element 0 of
        ' strucKsRtStruTxtLookFor on the ten fields tested below. The first match wins.
        Dim iCntr1 As Integer, iCntr2 As Integer
        Dim iMatches As Integer = -1             ' position of the match found

        ' Only element 0 of the look-for array is compared. A zero-length look-in array skips the
        ' loop and gives -1.
        For iCntr1 = 0 To UBound(strucKsRtStruLookIn)
            iCntr2 = 0
            If strucKsRtStruTxtLookFor(0).bAllSame = strucKsRtStruLookIn(iCntr1).bAllSame Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).iRsId = strucKsRtStruLookIn(iCntr1).iRsId Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).sRef = strucKsRtStruLookIn(iCntr1).sRef Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).sTxtFullPage = strucKsRtStruLookIn(iCntr1).sTxtFullPage Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).sTxtHalfPage = strucKsRtStruLookIn(iCntr1).sTxtHalfPage Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).sTxtExtra = strucKsRtStruLookIn(iCntr1).sTxtExtra Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).iTxtFullPageNumLines = strucKsRtStruLookIn(iCntr1).iTxtFullPageNumLines Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).iTxtHalfPageNumLines = strucKsRtStruLookIn(iCntr1).iTxtHalfPageNumLines Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).iTxtExtraNumLines = strucKsRtStruLookIn(iCntr1).iTxtExtraNumLines Then iCntr2 = iCntr2 + 1
            If strucKsRtStruTxtLookFor(0).bSameBodyShape = strucKsRtStruLookIn(iCntr1).bSameBodyShape Then iCntr2 = iCntr2 + 1

            ' 10 is the number of field tests above, so adding or removing a test means changing
            ' this number. The line arrays, widths, sSzRef, sGorL, body shape refs and ids,
            ' dUpdTime and bPrinted take no part in the match.
            If iCntr2 = 10 Then              ' count of above tests to see if equal
                iMatches = iCntr1
                Exit For
            End If
        Next

        Return iMatches

    End Function

#End Region

#End Region

#Region " struc_RsStru "

#Region " struc_RsStru_ClearAndSize "

    ''' <summary>
    ''' With iSize -1, one row is appended and only that row is reset. Any other value sizes the
    ''' array to exactly iSize rows (UBound iSize - 1) and resets every row. iSize 0 leaves an empty
    ''' array, and a value below -1 makes Array.Resize throw.
    ''' </summary>
    Sub struc_RsStru_ClearAndSize(ByVal iSize As Integer, ByRef strucRsStru() As struc_RsStru)
        Dim iPos As Integer, iCntr As Integer

        If iSize = -1 Then      ' resize to add one item
            Array.Resize(strucRsStru, UBound(strucRsStru) + 2)
            iPos = UBound(strucRsStru)
        Else                    ' resize to requested size
            Array.Resize(strucRsStru, iSize)
            iPos = 0
        End If

        For iCntr = iPos To UBound(strucRsStru)
            ' Each row's iPos is set to its index, which struc_RsStru_MoveUpDown relies on when
            ' remapping size and comment rows.
            strucRsStru(iCntr).iPos = iCntr
            strucRsStru(iCntr).sPan = ""
            strucRsStru(iCntr).sDescr = ""
            strucRsStru(iCntr).iNumReq = 0
            strucRsStru(iCntr).iMachNum = 0
            strucRsStru(iCntr).sDorT = ""
            strucRsStru(iCntr).bAllSame = True
            strucRsStru(iCntr).bSameBodyShape = False
            strucRsStru(iCntr).sStrucRef = ""
            strucRsStru(iCntr).bStr = False
            strucRsStru(iCntr).iClr = 0
            strucRsStru(iCntr).sWidScl = ""
            strucRsStru(iCntr).sLenScl = ""
            strucRsStru(iCntr).iAttStgId = 0
            strucRsStru(iCntr).iStruPosId = 0
        Next
    End Sub

#End Region

#Region " struc_RsStru_sGet_Descr "

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Return the description value of the specified struc_RsStru()
    ''' </summary>
    ''' <param name="iRsStruPos"></param>
    ''' <param name="strucValidPan"></param>
    ''' <param name="strucValidRs"></param>
    ''' <param name="strucRsStru"></param>
    ''' ----------------------------------------------------------------------------
    Public Function struc_RsStru_sGet_Descr(ByVal iRsStruPos As Integer, _
                                    ByRef strucValidPan() As struc_GcItem, _
                                    ByRef strucValidRs() As struc_GcItem, _
                                    ByRef strucRsStru() As struc_RsStru) As String
        ' This text is returned only when the panel code is found in neither list.
        Dim sDescr As String = "Description not known"
        Dim iPos As Integer

        ' An empty sPan gives "" rather than the not-known text. A stored sDescr wins over any
        ' list lookup. Otherwise the panel list is searched first, and the Rs list only when that
        ' fails.
        If strucRsStru(iRsStruPos).sPan = "" Then
            sDescr = ""

        ElseIf strucRsStru(iRsStruPos).sDescr = "" Then

            iPos = CInt(struc_GcItem_iItemPos("sRef;" & strucRsStru(iRsStruPos).sPan & ";", strucValidPan))
            If iPos = -1 Then
                iPos = CInt(struc_GcItem_iItemPos("sRef;" & strucRsStru(iRsStruPos).sPan & ";", strucValidRs))
                If iPos <> -1 Then
                    sDescr = strucValidRs(iPos).sDescr
                End If
            Else
                sDescr = strucValidPan(iPos).sDescr
            End If
        Else
            sDescr = strucRsStru(iRsStruPos).sDescr
        End If
        Return sDescr

    End Function

#End Region

#Region " struc_RsStru_Insert "

    ''' <summary>
    ''' Appends a cleared row at the end, then carries it upward one swap at a time. Each swap also
    ''' remaps iPos in the size and comment rows.
    ''' </summary>
    Sub struc_RsStru_Insert(ByVal iInsertPos As Integer, ByRef strucRsStru() As struc_RsStru, _
                        ByRef strucRsStruDtl() As struc_RsStruSz, _
                        ByRef strucRsCom() As struc_RsCom)
        Dim iCntr As Integer

        struc_RsStru_ClearAndSize(-1, strucRsStru)

        ' With only the new row present, there is nothing to move it past.
        If UBound(strucRsStru) > 0 Then
            For iCntr = UBound(strucRsStru) To iInsertPos + 1 Step -1
                struc_RsStru_MoveUpDown(iCntr, True, strucRsStru, strucRsStruDtl, strucRsCom)
            Next
        End If
    End Sub

#End Region

#Region " struc_RsStru_MoveUpDown "

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Move the given struc_RsStru up or down (if bUp = true or false). Maintain the iPos
    ''' values in struc_RsStruSz and struc_RsCom.
    ''' </summary>
    ''' <param name="iFromPos"></param>
    ''' <param name="bUp"></param>
    ''' <param name="strucRsStru"></param>
    ''' <param name="strucRsStruDtl"></param>
    ''' <param name="strucRsCom"></param>
    ''' ----------------------------------------------------------------------------
    Sub struc_RsStru_MoveUpDown(ByVal iFromPos As Integer, ByVal bUp As Boolean, _
                        ByRef strucRsStru() As struc_RsStru, _
                        ByRef strucRsStruDtl() As struc_RsStruSz, _
                        ByRef strucRsCom() As struc_RsCom)

        Dim iCntr1 As Integer, iCntr2 As Integer

        Dim strucRsStruHold(1) As struc_RsStru

        strucRsStruHold(0) = strucRsStru(iFromPos)             ' save the struc_RsStru to be moved

        ' The flags must all be cleared before the remap loop. A flag left True from an earlier
        ' call would stop that row from being remapped at all.
        For iCntr1 = 0 To UBound(strucRsStruDtl)
            strucRsStruDtl(iCntr1).bFlag = False          ' clear the flag to allow it to be set on a column change
        Next

        For iCntr1 = 0 To UBound(strucRsCom)
            strucRsCom(iCntr1).bFlag = False              ' clear the flag to allow it to be set on a column change
        Next

        ' A move up needs iFromPos of at least 1, and a move down needs iFromPos of at most UBound
        ' - 1. Neither is checked here.
        If bUp Then                                     ' move up
            strucRsStru(iFromPos) = strucRsStru(iFromPos - 1)              ' move the record above down into iFromPos...
            strucRsStru(iFromPos - 1) = strucRsStruHold(0)         ' move the saved record to the position above
        Else                                            ' move down
            strucRsStru(iFromPos) = strucRsStru(iFromPos + 1)              ' move the record below up into iFromPos...
            strucRsStru(iFromPos + 1) = strucRsStruHold(0)         ' move the saved record to the position below
        End If
        For iCntr2 = 0 To UBound(strucRsStru)         ' reset the .iPos values in strucRsStruDtl() and strucRsCom() to match their associated struc_RsStru.iPos 
            For iCntr1 = 0 To UBound(strucRsStruDtl)
                ' A size or comment row is remapped at most once per call. bFlag stops a row that
                ' has just been given a new index from being caught again when a later structure
                ' row's old iPos equals that index. For example, moving row 3 up swaps it with row
                ' 2. At index 2, size rows with iPos 3 become 2 and are flagged. At index 3, only
                ' the unflagged rows that held 2 become 3.
                If strucRsStru(iCntr2).iPos = strucRsStruDtl(iCntr1).iPos And Not strucRsStruDtl(iCntr1).bFlag Then
                    strucRsStruDtl(iCntr1).iPos = iCntr2
                    strucRsStruDtl(iCntr1).bFlag = True
                End If
            Next
            For iCntr1 = 0 To UBound(strucRsCom)
                If strucRsStru(iCntr2).iPos = strucRsCom(iCntr1).iPos And Not strucRsCom(iCntr1).bFlag Then
                    strucRsCom(iCntr1).iPos = iCntr2
                    strucRsCom(iCntr1).bFlag = True
                End If
            Next
            ' This must stay after the two inner loops, because they match on the row's old iPos.
            ' It also keeps iPos equal to the array index, which the next move relies on.
            strucRsStru(iCntr2).iPos = iCntr2
        Next
    End Sub

#End Region

#Region " struc_RsStru_UpdateStrucRefFrom_RsStruc "

    Sub struc_RsStru_UpdateStrucRefFrom_RsStruc( _
        ByRef strucRsStru() As struc_RsStru, _
        ByRef strucRsStruSz() As struc_RsStruSz, _
        ByRef cn As OleDbConnection)
        ' Based on the .iRtStruId in struc_RsStruSz set the .sStrucRef field in struc_RsStru

        Dim iCntr1 As Integer, iCntr2 As Integer
        Dim sStrucRef As String = ""

        ' All refs are cleared first, so they are rebuilt from the size rows rather than appended
        ' to old values.
        For iCntr1 = 0 To UBound(strucRsStru)
            strucRsStru(iCntr1).sStrucRef = ""
        Next

        For iCntr2 = 0 To UBound(strucRsStruSz)
            ' A size row with iPos -1 belongs to no structure row and is skipped. Any other iPos
            ' must be a valid index into strucRsStru.
            If strucRsStruSz(iCntr2).iPos <> -1 Then
                ' The description depends on the structure row's sDorT as well as on the id.
                sStrucRef = basFrmTran.get_sRtStruRefDescr(0, strucRsStruSz(iCntr2).iRtStruId, strucRsStru(strucRsStruSz(iCntr2).iPos).sDorT, cn)
                If sStrucRef <> "" Then
                    ' Several size rows on one structure row are joined in array order with ", ".
                    ' For example, "A" then "B" gives "A, B". Empty descriptions are skipped, so
                    ' no stray separator appears.
                    If strucRsStru(strucRsStruSz(iCntr2).iPos).sStrucRef = "" Then
                        strucRsStru(strucRsStruSz(iCntr2).iPos).sStrucRef = sStrucRef
                    Else
                        strucRsStru(strucRsStruSz(iCntr2).iPos).sStrucRef = strucRsStru(strucRsStruSz(iCntr2).iPos).sStrucRef & ", " & sStrucRef
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#End Region

End Module
