' Database helpers over an OleDb connection that the caller passes by reference and keeps open:
' lookups that return one value or a ';'- or ', '-joined list of IDs, a print-font loader, a
' file-name cleaner, a substring counter, and a delete cascade for garment components. Deletion
' takes two steps. delete_sOther_Items_Check walks from a size chart or knitting statement to the
' rows that depend on it and returns a readable summary plus a '#'-separated list of "id,TYPE"
' entries. delete_control then splits that list and calls delete_Rs, delete_Kr and delete_Ks, each
' of which clears child tables before the parent row and ends in delete_Hist_and_Files.
' copy_RtStruDtl duplicates one RtStruDtl record under a new reference and division and copies its
' child rows onto the new ID; every query closes its reader before cn is used again.
Option Explicit On
Imports System.Data.OleDb
Partial Friend Module basFrmTran

    ''' <summary>
    ''' Returns the Scl values of a size chart's ScSclDtl rows as one string, with a ';' before and
    ''' after each value, or "" if there are none. When iScID is 0 the chart is first found by ref,
    ''' Nos and the division code that sDvn derives from sDvnSec; if several rows match, the last
    ''' one read wins. Example: rows 'S ' and 'M' give ";S;M;".
    ''' </summary>
    Function sScSclBrasaza(ByVal iScID As Integer, ByVal sScRef As String, ByVal iNos As Integer, ByVal sDvnSec As String, ByRef cn As OleDbConnection) As String

        Dim sSqlTemp As String
        Dim rs As OleDbDataReader = Nothing
        Dim cmd As OleDbCommand
        Dim sScl As String
        ' Seeded with ";" so each value can be appended followed by its own separator; a result
        ' still equal to ";" means nothing was found.
        sScl = ";"

        ' 0 means no ID is known yet, so the chart is looked up; any non-zero ID is used as given.
        If iScID = 0 Then
            'grab the ScCrtully used to make qty
            sSqlTemp = "SELECT Sc.ScID FROM Sc WHERE Sc.Ref = ? AND Sc.Nos = " & iNos.ToString & " AND Sc.Dvn = ?"
            cmd = New OleDbCommand(sSqlTemp, cn)
            ' OleDb placeholders are positional: the first parameter added fills the Ref '?' and
            ' the second the Dvn '?'; Nothing is sent as "".
            cmd.Parameters.AddWithValue("?", If(sScRef, ""))
            cmd.Parameters.AddWithValue("?", If(sDvn("SC", sDvnSec), ""))
            rs = cmd.ExecuteReader()
            If rs.HasRows Then
                Do While rs.Read()
                    iScID = CInt(rs(0))
                Loop
            End If
            rs.Close()
        End If

        ' Still 0 when the lookup found no chart, in which case no detail query runs.
        If Not (iScID = 0) Then
            sSqlTemp = "SELECT ScSclDtl.Scl FROM ScSclDtl WHERE ScSclDtl.ScID = " & iScID.ToString
            cmd = New OleDbCommand(sSqlTemp, cn)
            rs = cmd.ExecuteReader()
            If rs.HasRows Then
                Do While rs.Read()
                    sScl &= rs(0).ToString.Trim & ";"
                Loop
            End If
        End If
        ' Closes the detail reader, or closes the lookup reader a second time when no chart was
        ' found.
        rs.Close()
        ' No detail rows, or no chart, leaves only the seed, which becomes "" so callers can test
        ' for empty.
        If sScl = ";" Then
            sScl = ""
        End If

        sScSclBrasaza = sScl

    End Function

    ''' <summary>
    ''' Counts how often Chars occurs in OrigString, overlapping matches included, by sliding a
    ''' window of Len(Chars) characters one position at a time. Case is ignored unless CaseSensitive
    ''' is True. Example: OrigString "aAa" and Chars "aa" give LenSlice 2 and the slices "aA" and
    ''' "Aa", both equal to "aa" under text comparison, so the result is 2.
    ''' </summary>
    Function iCharCount(ByVal OrigString As String, _
                        ByVal Chars As String, _
                        Optional ByVal CaseSensitive As Boolean = False) _
        As Integer

        Dim CompType As Byte
        Dim CharCount As Long
        Dim LenOrig As Long
        Dim LenChars As Long
        Dim LenSlice As Long
        Dim SliceStart As Long
        Dim Slice As String

        iCharCount = 0

        '''' notice the case-sensitivity
        Select Case OrigString
            ' An empty or Nothing OrigString returns 0 without scanning, since VB compares Nothing
            ' equal to "".
            Case ""

                '''' nothing to look at
            Case Else
                '''' zero based string approach
                LenOrig = Len(OrigString)
                LenChars = Len(Chars)
                ' This is the number of start positions where a full-length slice fits; if Chars
                ' is longer than OrigString it is 0 or less, the loop does not run, and the result
                ' is 0.
                LenSlice = LenOrig - LenChars + 1

                ' CompType holds the CompareMethod value that StrComp expects: binary for exact
                ' matching, text for case-insensitive matching.
                CompType = IIf(CaseSensitive = True, _
                               vbBinaryCompare, _
                               vbTextCompare)

                '''' 1 - starts at first position after using Mid
                '''' 2 - advance one character at a time
                For SliceStart = 1 To LenSlice Step 1
                    '''' comparing to chars, changing 1 char for each pass
                    Slice = Mid(OrigString, SliceStart, LenChars)

                    '''' use user-defined comparison
                    If StrComp(Slice, Chars, CompType) = 0 Then
                        ' The count is kept as a Long and narrowed to Integer on return.
                        CharCount = CharCount + 1
                    End If
                Next

                '''' return the value
                iCharCount = CharCount
        End Select
    End Function

    ''' <summary>
    ''' Sets both output fonts, a normal and an italic of the same face and size. For "KS" the site
    ''' default DFLT_KS_PRT_FONT names an entry in the SITE_GEN_PRT_FONT list. When iGcItemID
    ''' returns -1 for that entry, both branches fall back to the caller's default face and size.
    ''' </summary>
    Sub Get_Prt_Font(ByVal sGrmCmp As String, ByVal sDfltFont As String, ByVal rDfltSz As Single, ByRef fntFontNormal As Font, ByRef fntFontItalic As Font, ByRef cn As OleDbConnection)
        Dim sSiteDflt As String = ""
        Dim sFontInfoMK6 As String
        Dim iPrtFontID As Integer
        Dim sFontInfo() As String

        'SITE_GEN_PRT_FONT
        Select Case sGrmCmp
            ' Only "KS" has a site default key; any other code passes "" to sGetDefault.
            Case "KS" : sSiteDflt = "DFLT_KS_PRT_FONT"
        End Select
        sFontInfoMK6 = sGetDefault(sSiteDflt, cn)
        iPrtFontID = iGcItemID("SITE_GEN_PRT_FONT", 0, sFontInfoMK6, cn)
        If iPrtFontID <> -1 Then
            sFontInfoMK6 = sGcItemMK6Info(iPrtFontID, cn)
            ' The info string holds the face name and then the size, separated by ';'; for example
            ' "Arial;10" gives a 10-point Arial. At least two fields are needed or sFontInfo(1)
            ' throws, and CInt rounds a fractional size to a whole number.
            sFontInfo = Split(sFontInfoMK6, ";")
            fntFontItalic = New Font(sFontInfo(0), CInt(sFontInfo(1)), FontStyle.Italic)
            fntFontNormal = New Font(sFontInfo(0), CInt(sFontInfo(1)))
        Else
            fntFontItalic = New Font(sDfltFont, rDfltSz, FontStyle.Italic)
            fntFontNormal = New Font(sDfltFont, rDfltSz)
        End If


    End Sub

    ''' <summary>
    ''' Makes a reference usable as a file name by turning each of \ / | : * " ? &lt; &gt; . % into
    ''' '_'; for example "AB/12.3" becomes "AB_12_3". Because the dot is replaced too, any extension
    ''' must be added after this call. A Nothing sRef throws at the first Replace.
    ''' </summary>
    Function sRefToFileName(ByVal sRef As String) As String
        sRefToFileName = sRef

        sRefToFileName = sRefToFileName.Replace("\", "_")
        sRefToFileName = sRefToFileName.Replace("/", "_")
        sRefToFileName = sRefToFileName.Replace("|", "_")
        sRefToFileName = sRefToFileName.Replace(":", "_")
        sRefToFileName = sRefToFileName.Replace("*", "_")
        sRefToFileName = sRefToFileName.Replace(Chr(34), "_")
        sRefToFileName = sRefToFileName.Replace("?", "_")
        sRefToFileName = sRefToFileName.Replace("<", "_")
        sRefToFileName = sRefToFileName.Replace(">", "_")
        sRefToFileName = sRefToFileName.Replace(".", "_")
        sRefToFileName = sRefToFileName.Replace("%", "_")

    End Function

    ''' <summary>
    ''' Returns the IDs of all Rs rows for a knitting statement in one division, joined with ';'
    ''' (e.g. "12;15"). It returns "" when none exist or when iKsId is -1.
    ''' </summary>
    Function get_sRsIdForKsId(ByVal iKsId As Integer, ByVal sDvn As String, ByRef cn As OleDbConnection) As String
        get_sRsIdForKsId = ""
        If Not (iKsId = -1) Then
            Dim sSqlTemp As String
            sSqlTemp = "SELECT Rs.RsId FROM Rs WHERE Rs.KsId = " & iKsId.ToString & " AND Rs.Dvn = ?"
            Dim cmd As New OleDbCommand(sSqlTemp, cn)
            cmd.Parameters.AddWithValue("?", If(sDvn, ""))
            Dim rs As OleDbDataReader = cmd.ExecuteReader()
            Do While rs.Read()
                ' The separator goes before every ID except the first, so the list has no leading
                ' or trailing ';'.
                If Not (get_sRsIdForKsId = "") Then get_sRsIdForKsId = get_sRsIdForKsId & ";"
                get_sRsIdForKsId = get_sRsIdForKsId & rs(0).ToString
            Loop
            rs.Close()

        End If
    End Function

    ''' <summary>
    ''' Returns the RorT value of the RtStruDtl row with this RtStruID, or "" for -1 or when no row
    ''' exists; if several rows exist, the last one read wins.
    ''' </summary>
    Function get_sRorTforRtStruDtlId(ByVal iRtStruDtlId As Integer, ByRef cn As OleDbConnection) As String
        get_sRorTforRtStruDtlId = ""
        If Not (iRtStruDtlId = -1) Then

            Dim sSqlTemp As String = "SELECT RtStruDtl.RorT FROM RtStruDtl WHERE RtStruDtl.RtStruID = " & iRtStruDtlId.ToString
            Dim cmd As New OleDbCommand(sSqlTemp, cn)
            Dim rs As OleDbDataReader = cmd.ExecuteReader()
            Do While rs.Read()
                get_sRorTforRtStruDtlId = rs(0)
            Loop
            rs.Close()

        End If
    End Function

    ''' <summary>
    ''' Lists the NumTrim values of every Rs row that matches the trimmed ref, Nos and division, in
    ''' ascending NumTrim order and joined with ", " (e.g. "1, 2, 4"). A blank ref or a Nos of 0 or
    ''' less returns "" without a query. sRef must not be Nothing, because Trim is called on it
    ''' before the test.
    ''' </summary>
    Function get_sRsTrimNum(ByVal sRef As String, ByVal iNos As Integer, ByVal sDvn As String, ByRef cn As OleDbConnection) As String
        get_sRsTrimNum = ""
        If Not (sRef.Trim = "") And iNos > 0 Then
            Dim sSqlTemp As String
            sSqlTemp = "SELECT Rs.NumTrim FROM Rs WHERE Rs.Ref = ? AND Rs.Nos = " & iNos.ToString & " AND Rs.Dvn = ? ORDER BY Rs.NumTrim"
            Dim cmd As New OleDbCommand(sSqlTemp, cn)
            ' The ref is trimmed here as well, so padding in the caller's value does not stop the
            ' match.
            cmd.Parameters.AddWithValue("?", sRef.ToString.Trim)
            cmd.Parameters.AddWithValue("?", If(sDvn, ""))
            Dim rs As OleDbDataReader = cmd.ExecuteReader()
            Do While rs.Read()
                If Not (get_sRsTrimNum = "") Then get_sRsTrimNum = get_sRsTrimNum & ", "
                get_sRsTrimNum = get_sRsTrimNum & rs(0).ToString
            Loop
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the GorL flag of the RtStruTxt row for this RtStruID, or "G" when no row exists; if
    ''' several rows exist, the last one read wins.
    ''' </summary>
    Function tblRtStruTxt_sIsID_GorL(ByVal iRtStruID As Integer, ByRef cn As OleDbConnection) As String
        Dim sTmp As String
        tblRtStruTxt_sIsID_GorL = "G"
        sTmp = "G"
        sTmp = "SELECT RtStruTxt.GorL FROM RtStruTxt WHERE RtStruTxt.RtStruID = " & iRtStruID.ToString
        Dim cmd As New OleDbCommand(sTmp, cn)
        Dim rs As OleDbDataReader = cmd.ExecuteReader()
        If rs.HasRows Then
            Do While rs.Read()
                tblRtStruTxt_sIsID_GorL = rs(0)
            Loop
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the ScId of the Ks row with this KsID, or -1 when there is none.
    ''' </summary>
    Function get_iScId_for_KsId(ByVal iKsId As Integer, ByRef cn As OleDbConnection) As Integer
        Dim sSqlTemp As String = ""
        get_iScId_for_KsId = -1

        sSqlTemp = "SELECT Ks.ScId FROM Ks WHERE Ks.KsID = " & iKsId.ToString
        Dim cmd As New OleDbCommand(sSqlTemp, cn)
        Dim rs As OleDbDataReader = cmd.ExecuteReader()
        If rs.HasRows Then
            Do While rs.Read()
                get_iScId_for_KsId = CInt(rs(0))
            Loop
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Returns the KsId of every Ks row linked to this size chart, ';'-joined, or "" when there are
    ''' none; delete_sOther_Items_Check splits this list to cascade from a chart to its statements.
    ''' </summary>
    Function get_sKsId_for_ScId(ByVal iScId As Integer, ByRef cn As OleDbConnection) As String
        Dim sSqlTemp As String = ""
        get_sKsId_for_ScId = ""

        sSqlTemp = "SELECT Ks.KsId FROM Ks WHERE Ks.ScID = " & iScId.ToString
        Dim cmd As New OleDbCommand(sSqlTemp, cn)
        Dim rs As OleDbDataReader = cmd.ExecuteReader()
        If rs.HasRows Then
            Do While rs.Read()
                If Not (get_sKsId_for_ScId = "") Then get_sKsId_for_ScId = get_sKsId_for_ScId & ";"
                get_sKsId_for_ScId = get_sKsId_for_ScId & rs(0).ToString
            Loop
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Consumes the list built by delete_sOther_Items_Check, whose entries are separated by '#' and
    ''' each read "id,TYPE". An empty list does nothing.
    ''' </summary>
    Sub delete_control(ByVal sDelList As String, ByRef cn As OleDbConnection)
        Dim iCnt As Integer
        Dim sGrmCmp As String = Nothing
        Dim sDeleteList() As String

        If Not sDelList = "" Then
            sDeleteList = Split(sDelList, "#")
            ' Each outer pass selects one type code, so every RS entry is deleted before any KR
            ' entry, and KR entries before KS entries. This removes the rows that point at a
            ' statement before the statement itself.
            For i As Integer = 0 To 4
                Select Case i
                    Case 0 : sGrmCmp = "RS"
                    Case 1 : sGrmCmp = "KR"
                    Case 3 : sGrmCmp = "KS"
                    Case 4 : sGrmCmp = "SC"
                End Select
                For iCnt = 0 To UBound(sDeleteList)
                    ' Contains tests the whole entry; this works because the ID part is numeric
                    ' and only the suffix can hold letters.
                    If sDeleteList(iCnt).ToString.Contains(sGrmCmp) Then
                        Dim sTmp() As String
                        ' The ID is the part before the comma, and CInt throws if it is not
                        ' numeric.
                        sTmp = Split(sDeleteList(iCnt), ",")
                        Select Case sGrmCmp
                            Case "RS" : delete_Rs(CInt(sTmp(0)), cn)
                            Case "KR" : delete_Kr(CInt(sTmp(0)), cn)
                            Case "KS" : delete_Ks(CInt(sTmp(0)), cn)
                            Case "SC"
                        End Select
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds, without deleting anything, the list of what deleting a knitting statement ("KS") or
    ''' size chart ("SC") would take with it. sTxtList gets readable lines to show the user, and
    ''' sDelList gets '#'-separated "id,TYPE" entries for delete_control. For a chart, its own entry
    ''' comes first and each of its statements is then handled as in the KS case. Example: chart 7
    ''' with statement 3, which has style 21 and stripe 40, gives "7,SC#3,KS#21,RS#40,KR".
    ''' </summary>
    Sub delete_sOther_Items_Check(ByVal iId As Integer, ByVal sGrmCmp As String, ByRef sTxtList As String, ByRef sDelList As String, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String = ""
        Dim sKsId As String = ""
        Dim sScId As String = ""
        Dim i As Integer
        Dim sKsIds() As String
        Dim sScIds() As String
        Dim rs As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim bFirstTime As Boolean
        Dim ssKsRefSz() As String

        ' Both outputs are reset, so they describe only this call.
        sTxtList = ""
        sDelList = ""

        Select Case sGrmCmp
            Case "KS"
                sKsId = iId.ToString

            Case "SC"
                sScId = iId.ToString
                ' For a chart, the statements to cascade into are those whose Ks.ScID points at
                ' it; this is "" if there are none.
                sKsId = get_sKsId_for_ScId(iId, cn)
        End Select

        ' Splitting "" yields one empty element, which is why the KS branch tests sKsId instead of
        ' the array length.
        sKsIds = Split(sKsId, ";")
        sScIds = Split(sScId, ";")

' This is the re-entry point. The SC branch ends by switching sGrmCmp to "KS" and jumping back
' here, so a chart's statements are listed after the chart itself.
Start_Ks:
        Select Case sGrmCmp
            Case "KS"
                ' sKsId can be empty only on the SC path, when the chart has no statements; the
                ' walk then ends with only the chart listed.
                If sKsId = "" Then Exit Sub
                For i = 0 To UBound(sKsIds)
                    ' The ';'-separated result of get_sKsRefSz is shown as "part0 (part1)". An
                    ' empty result adds no text, but the statement is still queued for deletion.
                    Dim sKsRefSz As String = get_sKsRefSz("0", sKsIds(i), cn)
                    If sKsRefSz <> "" Then
                        sTxtList = sTxtList & vbCrLf & "Knitting statement: "
                        ssKsRefSz = Split(sKsRefSz, ";")
                        sTxtList &= ssKsRefSz(0) & " (" & ssKsRefSz(1) & ")"
                    End If
                    ' The '#' is added only once the list already has an entry, so the list never
                    ' starts with '#'.
                    If sDelList <> "" Then
                        sDelList &= "#"
                    End If
                    sDelList &= sKsIds(i) & ",KS"
                    bFirstTime = True
                    ' Rs rows that point at the statement are listed under "Styles" and queued
                    ' with the RS suffix.
                    sSqlTemp = "SELECT Rs.RsId, Rs.Ref FROM RS WHERE Rs.KsId = " & sKsIds(i)
                    cmd = New OleDbCommand(sSqlTemp, cn)
                    rs = cmd.ExecuteReader()
                    If rs.HasRows Then
                        Do While rs.Read()
                            If bFirstTime Then
                                sTxtList &= vbCrLf & "Styles: "
                                bFirstTime = False
                            Else
                                sTxtList &= ", "
                            End If
                            If sDelList <> "" Then
                                sDelList &= "#"
                            End If
                            sDelList &= rs(0).ToString & ",RS"
                            sTxtList &= rs(1).ToString.Trim
                        Loop
                    End If
                    rs.Close()

                    bFirstTime = True
                    ' Str rows are listed under "Stripes" and queued with the KR suffix, which
                    ' delete_control maps to delete_Kr.
                    sSqlTemp = "SELECT Str.StrId, Str.Ref FROM Str WHERE Str.KsId = " & sKsIds(i)
                    cmd = New OleDbCommand(sSqlTemp, cn)
                    rs = cmd.ExecuteReader()
                    If rs.HasRows Then
                        Do While rs.Read()
                            If bFirstTime Then
                                sTxtList &= vbCrLf & "Stripes: "
                                bFirstTime = False
                            Else
                                sTxtList &= ", "
                            End If
                            If sDelList <> "" Then
                                sDelList &= "#"
                            End If
                            sDelList &= rs(0).ToString & ",KR"
                            sTxtList &= rs(1).ToString.Trim
                        Loop
                    End If
                    rs.Close()

                Next
                ' The KS branch ends the walk here, after its last statement.
                Exit Sub
            Case "SC"
                If sScId <> "" Then
                    For i = 0 To UBound(sScIds)
                        bFirstTime = True
                        sSqlTemp = "SELECT Sc.ScId, Sc.Ref, Sc.Nos FROM Sc WHERE Sc.ScId = " & sScIds(i)
                        cmd = New OleDbCommand(sSqlTemp, cn)
                        rs = cmd.ExecuteReader()
                        If rs.HasRows Then
                            Do While rs.Read()
                                If bFirstTime Then
                                    sTxtList &= vbCrLf & "Size Charts: "
                                Else
                                    bFirstTime = False
                                End If
                                If sDelList <> "" Then
                                    sDelList &= "#"
                                End If
                                sDelList &= rs(0).ToString & ",SC"
                                ' A comma is added only when the text does not end in a space, so
                                ' no comma follows the "Size Charts: " heading.
                                If Not (sTxtList.EndsWith(" ")) Then
                                    sTxtList &= ", "
                                End If
                                sTxtList &= rs(1).ToString.Trim & " (" & rs(2).ToString.Trim & ")"
                            Loop
                        End If
                        rs.Close()
                    Next
                End If
                ' Switches to the statement pass; sKsIds already holds the chart's statements from
                ' the earlier lookup.
                sGrmCmp = "KS"
        End Select
        GoTo Start_Ks

    End Sub

    ''' <summary>
    ''' Deletes a size chart in a fixed order. First go its detail, Gc and text rows, then the ScKs
    ''' and PanRef rows tagged 'SC' for it. Next, the ScGraId links from other charts are cleared,
    ''' and only then is the Sc row deleted, followed by its history, attached-file and recent-list
    ''' rows. Each statement runs on its own with no transaction opened here, so an exception
    ''' part-way leaves the earlier changes in place.
    ''' </summary>
    Sub delete_Sc(ByVal iScID As Integer, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        'ScSclDtl : every record with ScSclDtl.ScId = current ScId
        sSqlTemp = "DELETE FROM ScSclDtl WHERE ScSclDtl.ScId = " & iScID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        ' ExecuteReader runs a statement that returns no rows; closing the reader at once frees cn
        ' for the next command.
        rs = cmd.ExecuteReader()
        rs.Close()

        '  ScGc : every record with ScGc.ScId = current ScId
        sSqlTemp = "DELETE FROM ScGc WHERE ScGc.ScId = " & iScID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  ScTxt : every record with ScTxt.ScId = current ScId
        sSqlTemp = "DELETE FROM ScTxt WHERE ScTxt.ScId = " & iScID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  ScKs : every record with ScKs.ScKsId = current ScId AND ScKs.GrmCmp = 'SC'
        sSqlTemp = "DELETE FROM ScKs WHERE ScKs.ScKsId = " & iScID.ToString & " AND ScKs.GrmCmp = 'SC'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  PanRef : every record with PanRef.ScKsId = current ScId AND PanRef.GrmCmp = 'SC'
        sSqlTemp = "DELETE FROM PanRef WHERE PanRef.ScKsId = " & iScID.ToString & " AND PanRef.GrmCmp = 'SC'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  SC : set all records with ScGraId = current ScId to 0
        sSqlTemp = "UPDATE SC SET Sc.ScGraId = 0 WHERE Sc.ScGraId = " & iScID.ToString
        ' Setting ScGraId to 0 instead of deleting keeps the charts that referenced this one, just
        ' without that link.
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  SC : delete the particular record
        sSqlTemp = "DELETE FROM SC WHERE Sc.ScId = " & iScID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()
        delete_Hist_and_Files(iScID, "SC", cn)
    End Sub

    ''' <summary>
    ''' Uses the same order as delete_Sc, for a knitting statement. KsShape, KsGc and KsCom rows go
    ''' first, then the ScKs and PanRef rows tagged 'KS'. Other statements' KsGraId links are reset
    ''' to 0, and then the Ks row and its history are removed. The statement's styles and stripes
    ''' are not touched here; delete_control deletes them earlier in the list.
    ''' </summary>
    Sub delete_Ks(ByVal iKsID As Integer, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        '  KsShape : every record with KsShape.KsId = current KsId
        sSqlTemp = "DELETE FROM KsShape WHERE KsShape.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  KsGc : every record with KsGc.KsId = current KsId
        sSqlTemp = "DELETE FROM KsGc WHERE KsGc.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  KsCom : every record with KsCom.KsId = current KsId
        sSqlTemp = "DELETE FROM KsCom WHERE KsCom.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  ScKs : every record with ScKs.ScKsId = current KsId AND ScKs.GrmCmp = 'KS'
        sSqlTemp = "DELETE FROM ScKs WHERE ScKs.ScKsId = " & iKsID.ToString & " AND ScKs.GrmCmp = 'KS'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  PanRef : every record with PanRef.ScKsId = current KsId AND PanRef.GrmCmp = 'KS'
        sSqlTemp = "DELETE FROM PanRef WHERE PanRef.ScKsId = " & iKsID.ToString & " AND PanRef.GrmCmp = 'KS'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  KS : set all records with KsGraId = current KsId to 0
        sSqlTemp = "UPDATE KS SET Ks.KsGraId = 0 WHERE Ks.KsGraId = " & iKsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  KS : delete the particular record
        sSqlTemp = "DELETE FROM KS WHERE Ks.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()
        delete_Hist_and_Files(iKsID, "KS", cn)
    End Sub

    ''' <summary>
    ''' Deletes a stripe: its StrSeq rows first, then the Str row, then its history under the code
    ''' "KR", which is the code delete_sOther_Items_Check uses for Str rows.
    ''' </summary>
    Sub delete_Kr(ByVal iKrID As Integer, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        sSqlTemp = "DELETE FROM StrSeq WHERE StrSeq.StrID = " & iKrID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        sSqlTemp = "DELETE FROM Str WHERE Str.StrID = " & iKrID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()
        delete_Hist_and_Files(iKrID, "KR", cn)
    End Sub

    ''' <summary>
    ''' Deletes a style's structure, size, comment and Gc rows. It then removes the history and file
    ''' rows of the style's local ('L') RtStru records under "RT", followed by those local RtStruTxt
    ''' rows, and finally the Rs row and its own history. Global ('G') RtStruTxt rows are left
    ''' alone.
    ''' </summary>
    Sub delete_Rs(ByVal iRsID As Integer, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sRtId As String

        '  Rs can be directly to the global table of RsStru, wherein
        '  are securityID's, genericID's, nonstd descrs, etc...
        sSqlTemp = "DELETE FROM RsStru WHERE RsStru.RsID = " & iRsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        '  Rs can be directly to the global table of RsStruSz, wherein
        '  are collar and sleeve labels, required measurements, usually.
        sSqlTemp = "DELETE FROM RsStruSz WHERE RsStruSz.RsID = " & iRsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        sSqlTemp = "DELETE FROM RsCom WHERE RsCom.RsID = " & iRsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        sSqlTemp = "DELETE FROM RsGc WHERE RsGc.RsID = " & iRsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        ' This must run before the RtStruTxt delete below, because the IDs are read from the very
        ' rows that the delete removes.
        sRtId = get_sRtId_Local_for_Rs(iRsID, cn)
        If sRtId <> "" Then
            Dim sTmp() As String = Split(sRtId, ";")
            ' Each ID in the ';'-joined list is converted with CInt; an empty list skips the loop.
            For i As Integer = 0 To UBound(sTmp)
                delete_Hist_and_Files(CInt(sTmp(i)), "RT", cn)
            Next
        End If

        sSqlTemp = "DELETE FROM RtStruTxt WHERE RtStruTxt.RsId = " & iRsID.ToString & " AND RtStruTxt.GorL = 'L'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()


        sSqlTemp = "DELETE FROM Rs WHERE Rs.RsID = " & iRsID.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()
        delete_Hist_and_Files(iRsID, "RS", cn)
    End Sub

    ''' <summary>
    ''' Removes the history, attached-file and recent-item rows keyed by an ID plus a type code such
    ''' as "SC", "KS", "KR", "RS" or "RT". The type code keeps an ID from one table from matching
    ''' rows that belong to another, and a Nothing code is sent as "".
    ''' </summary>
    Sub delete_Hist_and_Files(ByVal iID As Integer, ByVal sGrmCmp As String, ByRef cn As OleDbConnection)
        Dim sSqlTemp As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        'CmpHist has a field called GrmCmpID and GrmCmp
        sSqlTemp = "DELETE FROM CmpHist WHERE CmpHist.GrmCmpID = " & iID.ToString & " AND CmpHist.GrmCmp = ?"
        cmd = New OleDbCommand(sSqlTemp, cn)
        cmd.Parameters.AddWithValue("?", If(sGrmCmp, ""))
        rs = cmd.ExecuteReader()
        rs.Close()

        'AddFile has a field called GrmCmpID and GrmCmp
        sSqlTemp = "DELETE FROM AddFile WHERE AddFile.GrmCmpID = " & iID.ToString & " AND AddFile.GrmCmp = ?"
        cmd = New OleDbCommand(sSqlTemp, cn)
        cmd.Parameters.AddWithValue("?", If(sGrmCmp, ""))
        rs = cmd.ExecuteReader()
        rs.Close()

        sSqlTemp = "DELETE FROM RcntGrmCmp WHERE RcntGrmCmp.GrmCmpID = " & iID.ToString & " AND RcntGrmCmp.GrmCmp = ?"
        cmd = New OleDbCommand(sSqlTemp, cn)
        cmd.Parameters.AddWithValue("?", If(sGrmCmp, ""))
        rs = cmd.ExecuteReader()
        rs.Close()
    End Sub

    ''' <summary>
    ''' Returns the RtStruID of each local ('L') RtStruTxt row for the style, ';'-joined, or "" if
    ''' there are none.
    ''' </summary>
    Function get_sRtId_Local_for_Rs(ByVal iRsId As Integer, ByRef cn As OleDbConnection) As String
        Dim sSqlTemp As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        sSqlTemp = "SELECT RtStruTxt.RtStruID FROM RtStruTxt WHERE RtStruTxt.RsId = " & iRsId.ToString & " AND RtStruTxt.GorL = 'L'"
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        get_sRtId_Local_for_Rs = ""
        If rs.HasRows Then
            Do While rs.Read()
                If Not (get_sRtId_Local_for_Rs = "") Then get_sRtId_Local_for_Rs = get_sRtId_Local_for_Rs & ";"
                get_sRtId_Local_for_Rs = get_sRtId_Local_for_Rs & rs(0).ToString
            Loop
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Copies one RtStruDtl record under a new division and ref, then copies its RtStruComm and
    ''' RtStruSect rows onto the new record and returns the new RtStruID; the value starts at -1.
    ''' All other columns, including MachNum, user and times, come from the source row. The new ID
    ''' is found by get_iRtStru from sNewRef, sMachNum and sDvnTo, so sMachNum must be numeric for
    ''' CInt and equal to the source row's MachNum.
    ''' </summary>
    Function copy_RtStruDtl(ByVal iRtStruId As Integer, ByVal sOldRef As String, ByVal sNewRef As String, ByVal sMachNum As String, ByVal sDvnTo As String, ByVal iUsrId As Integer, ByVal bResetCreDate As Boolean, ByRef cn As OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        copy_RtStruDtl = -1
        Dim rs As OleDbDataReader
        Dim sSqlTemp As String

        sSqlTemp = "INSERT INTO RtStruDtl (Dvn, GrmCmp, MachNum, Ref, Descr, UsrID, UpdTime, CreTime, " & _
            "GaID, RorT, StruTypeID, YnLenUnit, AttachID, GrdSect, GrdLen, TrimUnit, TrimNedPerUnit, " & _
           "TrimExtraNed, TrimNed, MainSect, MainNumStit, Stretch, YnMainID, Act, GorL, RsID) SELECT " & _
           "?, RtStruDtl.GrmCmp, RtStruDtl.MachNum, ?, RtStruDtl.Descr, RtStruDtl.UsrID, " & _
           "RtStruDtl.UpdTime, RtStruDtl.CreTime, RtStruDtl.GaID, RtStruDtl.RorT, RtStruDtl.StruTypeID, " & _
           "RtStruDtl.YnLenUnit, RtStruDtl.AttachID, RtStruDtl.GrdSect, RtStruDtl.GrdLen, RtStruDtl.TrimUnit, " & _
           "RtStruDtl.TrimNedPerUnit, RtStruDtl.TrimExtraNed, RtStruDtl.TrimNed, RtStruDtl.MainSect, " & _
           "RtStruDtl.MainNumStit, RtStruDtl.Stretch, RtStruDtl.YnMainID, RtStruDtl.Act, RtStruDtl.GorL, " & _
           "RtStruDtl.RsID FROM RtStruDtl WHERE RtStruDtl.RtStruId = " & iRtStruId.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        ' Parameters are positional: Dvn is added first and Ref second, matching the order of the
        ' two '?' in the SELECT list.
        cmd.Parameters.AddWithValue("?", If(sDvnTo, ""))
        cmd.Parameters.AddWithValue("?", If(sNewRef, ""))
        rs = cmd.ExecuteReader()
        rs.Close()
        ' This lookup must come before the child copies, whose SQL embeds the new ID as a literal.
        copy_RtStruDtl = get_iRtStru("D", sNewRef, CInt(sMachNum), sDvnTo, 0, cn)

        ' Each child row is copied with the new RtStruID in place of the old one; the source rows
        ' are left unchanged.
        sSqlTemp = "INSERT INTO RtStruComm (RtStruID, ComPos, SectNum, Descr) SELECT " & copy_RtStruDtl.ToString & ", RtStruComm.ComPos, " & _
            "RtStruComm.SectNum, RtStruComm.Descr FROM RtStruComm WHERE RtStruComm.RtStruId = " & iRtStruId.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()

        sSqlTemp = "INSERT INTO RtStruSect (RtStruID, SectNum, SectID, YnId, Yn2nd, YnLen, YnEnd, " & _
           "YnStit, VorF, Cou, NumSect, NumRpt, FashNum1, FashCou1, FashNum2, FashCou2) SELECT " & copy_RtStruDtl.ToString & ", RtStruSect.SectNum, RtStruSect.SectID, RtStruSect.YnId, RtStruSect.Yn2nd, " & _
           "RtStruSect.YnLen, RtStruSect.YnEnd, RtStruSect.YnStit, RtStruSect.VorF, RtStruSect.Cou, " & _
           "RtStruSect.NumSect, RtStruSect.NumRpt, RtStruSect.FashNum1, RtStruSect.FashCou1, RtStruSect.FashNum2, " & _
           "RtStruSect.FashCou2 FROM RtStruSect WHERE RtStruSect.RtStruId = " & iRtStruId.ToString
        cmd = New OleDbCommand(sSqlTemp, cn)
        rs = cmd.ExecuteReader()
        rs.Close()
    End Function

End Module
