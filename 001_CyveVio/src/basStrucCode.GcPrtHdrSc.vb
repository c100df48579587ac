' Loads lookup data from an OLE DB connection into caller-owned arrays of structures and searches
' those arrays by key. Each loader splits a ';'-delimited parameter string, builds a SELECT, fills
' a DataSet through a data adapter, then resizes the ByRef array with ReDim Preserve and copies
' the columns across, trimming strings. struc_PrtHdr_Load turns stored IDs into 1-based array
' positions by calling struc_Gc_iItemPos against an array filled by struc_Gc_Load and
' struc_GcItem_iItemPos against the header items, so those arrays must be loaded first when
' positions are requested. struc_Sc_Load reads a size spec header and then calls struc_ScDtl_Load,
' which places each scale class row using struc_ScScl_iItemPos. The other routines reset, blank or
' delete cells of the print header array in place.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module basStrucCode


    'Supporting function for Struc_Gc structure
    Public Sub struc_Gc_Load(ByVal sParam As String, ByRef strucGc() As struc_Gc, ByRef cn As OleDbConnection)
        'Loads all Gc items into a Gc structure
        'Param GcID;sValue  or Ref;sValue or Descr;sValue
        Dim aParam() As String
        Dim cmd As OleDbCommand
        Dim oAdpt As OleDbDataAdapter
        Dim oDs As DataSet
        Dim i As Integer
        Dim sID As String
        Dim sRef As String

        ' aParam(0) is the key kind or, for a full load, the sort column; aParam(1) is an ID and
        ' aParam(2) a Ref.
        aParam = Split(sParam, ";")
        oAdpt = New OleDbDataAdapter()
        sID = ""
        sRef = ""

        'NB: only 2 params are passed if first is SaveRef etc.
        Select Case UBound(aParam)
            ' Three parts: "GcID;12;" gives sID "12" and an empty sRef, while "GcID;;ABC" gives
            ' sRef "ABC".
            Case Is = 2 'GcID;sValue  or Ref;sValue or Descr;sValue
                sID = aParam(1)
                sRef = aParam(2)
            ' Two parts, e.g. "GcID;12", set only the ID. A single part such as "Descr" sets
            ' neither, which leads to the full sorted load below.
            Case Is = 1 'GcID;sValue  or Ref;sValue or Descr;sValue
                sID = aParam(1)
        End Select

        Dim sSqlstring As String
        ' A non-empty Ref takes precedence over the ID. CLng turns the ID into a number, so
        ' non-numeric ID text raises an exception before any query runs.
        If sRef <> "" Then
            sSqlstring = "SELECT * FROM Gc WHERE Gc.Ref = ?"
        ElseIf sID <> "" Then
            sSqlstring = "SELECT * FROM Gc WHERE Gc.GcId = " & CLng(sID)
        Else
            ' With no ID or Ref, every Gc row is returned, sorted by Act and then by the column
            ' named in aParam(0).
            sSqlstring = "SELECT * FROM Gc ORDER BY Gc.Act, Gc." & aParam(0).ToString.Trim
        End If
        cmd = New OleDbCommand(sSqlstring, cn)
        ' The parameter is added only in the Ref branch, the one SQL form with a '?' placeholder.
        ' OLE DB placeholders are matched by position.
        If sRef <> "" Then
            cmd.Parameters.AddWithValue("?", sRef)
        End If

        oAdpt.SelectCommand = cmd
        ' Names the filled table Gc, although the rows are read through Tables(0).
        oAdpt.TableMappings.Add("Table", "Gc")
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        ' Sizes the array to the row count. Zero rows give an upper bound of -1, an empty array,
        ' and any older entries beyond the new count are dropped.
        ReDim Preserve strucGc(oDs.Tables(0).Rows.Count - 1)
        For i = 0 To oDs.Tables(0).Rows.Count - 1

            ' CInt and CDbl need non-null values in the numeric columns. Text columns go through
            ' ToString, which turns a database null into an empty string.
            strucGc(i).GcID = CInt(oDs.Tables(0).Rows(i).Item("GcID"))
            strucGc(i).GrmCmp = oDs.Tables(0).Rows(i).Item("GrmCmp").ToString.Trim
            strucGc(i).Ref = oDs.Tables(0).Rows(i).Item("Ref").ToString.Trim
            strucGc(i).Act = oDs.Tables(0).Rows(i).Item("Act").ToString.Trim
            strucGc(i).Descr = oDs.Tables(0).Rows(i).Item("Descr").ToString.Trim
            strucGc(i).TypeInf = CInt(oDs.Tables(0).Rows(i).Item("TypeInf"))
            strucGc(i).Dflt = oDs.Tables(0).Rows(i).Item("Dflt").ToString.Trim
            strucGc(i).MinVal = CDbl(oDs.Tables(0).Rows(i).Item("MinVal"))
            strucGc(i).MinValSet = oDs.Tables(0).Rows(i).Item("MinValSet").ToString.Trim
            strucGc(i).MaxVal = CDbl(oDs.Tables(0).Rows(i).Item("MaxVal"))
            strucGc(i).MaxValSet = oDs.Tables(0).Rows(i).Item("MaxValSet").ToString.Trim
            strucGc(i).Fmt = oDs.Tables(0).Rows(i).Item("Fmt").ToString.Trim
            strucGc(i).UpCase = oDs.Tables(0).Rows(i).Item("UpCase").ToString.Trim
            strucGc(i).MaxLen = CInt(oDs.Tables(0).Rows(i).Item("MaxLen"))
            strucGc(i).MultSel = oDs.Tables(0).Rows(i).Item("MultSel").ToString.Trim
            strucGc(i).MultPan = oDs.Tables(0).Rows(i).Item("MultPan").ToString.Trim
            strucGc(i).MultSz = oDs.Tables(0).Rows(i).Item("MultSz").ToString.Trim
            strucGc(i).Req = oDs.Tables(0).Rows(i).Item("Req").ToString.Trim
            strucGc(i).Lng = CInt(oDs.Tables(0).Rows(i).Item("Lng"))
            strucGc(i).SaveRef = oDs.Tables(0).Rows(i).Item("SaveRef").ToString.Trim
            strucGc(i).NewRef = oDs.Tables(0).Rows(i).Item("NewRef").ToString.Trim
            strucGc(i).MK6Info = oDs.Tables(0).Rows(i).Item("MK6Info").ToString.Trim
        Next

        oDs.Dispose()
    End Sub

    'Supporting function for Struc_Gc structure
    Public Function struc_Gc_iItemPos(ByVal sParam As String, _
                                    ByRef strucGc() As struc_Gc) As Object
        'if item found returns the items' position in the array
        'Param GcID;sValue  or Ref;sValue or Descr;sValue
        Dim aParam() As String
        Dim j As Integer
        Dim iPosn As Integer
        Dim iPosn2 As Integer
        Dim oSearchValue As Object
        ' -1 is returned, boxed as Object, when neither value is found.
        oSearchValue = -1

        ' Expects "Kind;value;fallback", with Kind one of GcID, Ref or Descr. Any other kind
        ' matches nothing.
        aParam = Split(sParam, ";")

        'To maintain backward compatibility need to convert
        'older Gc code with PrtHdrDtl.GcID = 0 to GcItem.Newref if exists
        If aParam(0) = "GcID" And aParam(2) = "" Then
            aParam(2) = "0"
        End If

        iPosn = -1
        iPosn2 = -1
        ' The scan runs to the end, so with duplicate keys the highest matching index is kept. An
        ' empty array (UBound -1) skips the loop and returns -1.
        For j = 0 To UBound(strucGc)
            Select Case aParam(0)
                Case Is = "GcID"
                    If strucGc(j).GcID.ToString = aParam(1) Then
                        iPosn = j
                    End If
                    If strucGc(j).GcID.ToString = aParam(2) Then
                        iPosn2 = j
                    End If
                Case Is = "Ref"
                    If strucGc(j).Ref = aParam(1) Then
                        iPosn = j
                    End If
                    If strucGc(j).Ref = aParam(2) Then
                        iPosn2 = j
                    End If
                Case Is = "Descr"
                    If strucGc(j).Descr = aParam(1) Then
                        iPosn = j
                    End If
                    If strucGc(j).Descr = aParam(2) Then
                        iPosn2 = j
                    End If
            End Select
            ' do not skip out of search - need to identify last gc code
            ' check indexing of array before calling function
        Next
        ' The primary match is applied after the fallback and so overrides it. Example: value
        ' missing and fallback at index 3 gives 3; value at 5 and fallback at 3 gives 5.
        If iPosn2 >= 0 Then
            oSearchValue = iPosn2
        End If
        If iPosn >= 0 Then
            oSearchValue = iPosn
        End If
        ' The result is an Object, so callers rely on Option Strict Off to add to it as a number.
        struc_Gc_iItemPos = oSearchValue
    End Function


    'Supporting functions for strucPrtHdr structure
    Public Sub struc_PrtHdr_Clear(ByRef strucPrtHdr() As struc_PrtHdr)

        ' A one-element array of default structures serves as a template; copying it into each
        ' slot zeroes every field before the display defaults are set.
        Dim strucTempClear(0) As struc_PrtHdr
        Dim j As Integer
        'Make blank
        For j = 0 To UBound(strucPrtHdr)
            strucPrtHdr(j) = strucTempClear(0)
            With strucPrtHdr(j)
                ' Defaults: no font size, formatting flags "0", left justified, one column used.
                ' sNoGrid is empty, not "0".
                .sSize = ""
                .sBold = "0"
                .sItalic = "0"
                .sUnderline = "0"
                .iNumColUse = 1
                .sJustify = "L"
                .sUnderlineCell = "0"
                .sGrid = "0"
                .sNoGrid = ""
            End With
        Next
    End Sub
    ''' <summary>
    ''' Reads a print header's GcItem row into a one-element info array, then its PrtHdrDtl rows
    ''' into strucPrtHdr. When aParam(1) is "0", Gc and system item IDs are stored as 1-based
    ''' positions; any other value keeps the raw IDs.
    ''' </summary>
    Public Sub struc_PrtHdr_Load(ByVal sParam As String, _
                                ByRef strucPrtHdrInfo() As struc_PrtHdrInfo, _
                                ByRef strucPrtHdr() As struc_PrtHdr, _
                                ByRef strucPrtHdrItems() As struc_GcItem, _
                                ByRef strucGc() As struc_Gc, _
                                ByRef cn As OleDbConnection)
        'Loads all PrtHdr items for a specific PrtHdr item into a PrtHdr structure.
        'Replaces what was Load_PrtHdr  
        'Uses internal codes
        'Param PrtHdrId;sFullLoad
        Dim aParam() As String
        Dim oCmd As OleDbCommand
        Dim oAdpt As OleDbDataAdapter
        Dim oDs As DataSet
        Dim i As Integer
        Dim sSQL As String
        Dim sAlias As String
        Dim sAlias2 As String

        aParam = Split(sParam, ";")
        sAlias = ""
        sAlias2 = ""

        'Table name has to be a constant (GcItem) because the called
        'Function struc_GcItem_iItemPos requires a table name to build
        'the search string. Because of the different PrtHdrId's passed
        'the returned datatable name is no longer always GcItem so the
        'array search fails. So here force the datatable name.
        Dim sDataTableName As String = "GcItem"

        'Load PrtHdr Item
        sSQL = "SELECT * FROM GcItem WHERE GcItem.GcItemID = " & CLng(aParam(0))
        ' Each query gets its own adapter, because the previous one is disposed after its Fill.
        oAdpt = New OleDbDataAdapter()
        oCmd = New OleDbCommand(sSQL, cn)
        oAdpt.SelectCommand = oCmd
        oAdpt.TableMappings.Add("Table", sDataTableName)
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        'Retrieve Header information
        ReDim Preserve strucPrtHdrInfo(0)
        ' Requires the ID to match a GcItem row; an empty result has no Rows(0) and raises an
        ' exception.
        With oDs.Tables(0).Rows(0)
            ' These fields are assigned without conversion, relying on Option Strict Off, so their
            ' columns must hold values that convert to the field types.
            strucPrtHdrInfo(0).sRef = .Item("Ref")
            strucPrtHdrInfo(0).sAct = .Item("Act")
            strucPrtHdrInfo(0).dDate = .Item("UpdTime")
            strucPrtHdrInfo(0).iInit = .Item("UsrID")
            strucPrtHdrInfo(0).sInit = "" 'NB: Currently not doing since no user profile available
            strucPrtHdrInfo(0).sDescr = .Item("Descr")
            'Populate MK6 Info if exists
            If .Item("MK6Info").ToString.Trim <> "" Then
                Dim aTemp() As String = Split(.Item("MK6Info").ToString.Trim, ";")
                strucPrtHdrInfo(0).sHdrArea = aTemp(0)
                strucPrtHdrInfo(0).iRow = CInt(aTemp(1))
                strucPrtHdrInfo(0).iCol = CInt(aTemp(2))
                strucPrtHdrInfo(0).iGrdLines = CInt(aTemp(3))
                strucPrtHdrInfo(0).iShowData = CInt(aTemp(4))
            Else
                ' Without MK6Info the header has no area and zero layout values.
                strucPrtHdrInfo(0).sHdrArea = ""
                strucPrtHdrInfo(0).iRow = 0
                strucPrtHdrInfo(0).iCol = 0
                strucPrtHdrInfo(0).iGrdLines = 0
                strucPrtHdrInfo(0).iShowData = 0
            End If
        End With

        'Load PrtHdr Details
        sSQL = "SELECT * FROM PrtHdrDtl WHERE PrtHdrDtl.PrtHdrID = " & CLng(aParam(0)) & " ORDER BY PrtHdrDtl.Row, PrtHdrDtl.Col, PrtHdrDtl.Line"
        ' Detail rows come back sorted by Row, Col and Line, so the array is in grid order.
        oAdpt = New OleDbDataAdapter()
        oCmd = New OleDbCommand(sSQL, cn)
        oAdpt.SelectCommand = oCmd
        oAdpt.TableMappings.Add("Table", sDataTableName)
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        ' No detail rows leaves an empty array, with an upper bound of -1.
        ReDim Preserve strucPrtHdr(oDs.Tables(0).Rows.Count - 1)
        For i = 0 To oDs.Tables(0).Rows.Count - 1
            With oDs.Tables(0).Rows(i)
                strucPrtHdr(i).iRow = CInt(.Item("Row"))
                strucPrtHdr(i).iCol = CInt(.Item("Col"))
                strucPrtHdr(i).iRowColPosn = CInt(.Item("Line"))
                'Add 1 as get position and not ID of item
                'Check for GcID flag is for MK6/7 code conversion when saving
                If aParam(1) = "0" Then
                    ' A positive GcID becomes its index plus one in strucGc. Example: GcID 57 at
                    ' index 4 gives iGc 5, and a miss returns -1, so iGc becomes 0. A zero or
                    ' negative ID is stored unchanged, so 0 means no Gc.
                    If .Item("GcID") > 0 Then
                        strucPrtHdr(i).iGc = struc_Gc_iItemPos("GcID;" & .Item("GcID").ToString & ";", strucGc) + 1
                    Else
                        strucPrtHdr(i).iGc = CInt(.Item("GcID"))
                    End If
                    If .Item("SysPrtHdrID") > 0 Then
                        ' The system item ID is resolved the same way against strucPrtHdrItems,
                        ' storing the returned position plus one.
                        strucPrtHdr(i).iSysPrtHdrItem = struc_GcItem_iItemPos("iGcItemID;" & .Item("SysPrtHdrID").ToString & ";", strucPrtHdrItems) + 1
                    Else
                        strucPrtHdr(i).iSysPrtHdrItem = CInt(.Item("SysPrtHdrID"))
                    End If
                Else
                    ' When aParam(1) is not "0", the database IDs are kept as they are.
                    strucPrtHdr(i).iGc = CInt(.Item("GcID"))
                    strucPrtHdr(i).iSysPrtHdrItem = CInt(.Item("SysPrtHdrID"))
                End If
                ' sGrid and sNoGrid are not read here, so they keep whatever the array slot
                ' already held.
                strucPrtHdr(i).sLocate = .Item("Locate").ToString.Trim
                strucPrtHdr(i).sDescr = .Item("Descr").ToString.Trim
                strucPrtHdr(i).sHdrNext = .Item("HdrNext").ToString.Trim
                strucPrtHdr(i).iNumColUse = CInt(.Item("NumColUse"))
                strucPrtHdr(i).sJustify = .Item("Justify").ToString.Trim
                strucPrtHdr(i).sSize = .Item("FontSize").ToString.Trim
                strucPrtHdr(i).sBold = .Item("Bold").ToString.Trim
                strucPrtHdr(i).sItalic = .Item("Italic").ToString.Trim
                strucPrtHdr(i).sUnderline = .Item("Underline").ToString.Trim
                strucPrtHdr(i).sUnderlineCell = .Item("UnderlineCell").ToString.Trim
            End With
        Next
        oDs.Dispose()
    End Sub
    ''' <summary>
    ''' A non-negative iRow and iCol delete cells matching both. Only iRow deletes a whole row, only
    ''' iCol a whole column, and two negative values delete nothing. The Do body runs before its
    ''' test, so the array must hold at least one element.
    ''' </summary>
    Public Sub struc_prtHdr_DelCell(ByVal iRow As Integer, _
                                      ByVal iCol As Integer, _
                                      ByRef pub_PrtHdr() As struc_PrtHdr)
        Dim lFound As Boolean
        Dim j As Integer
        Dim lD As Integer
        'Validate and update structure
        'If Row and column positions are found with the row and column positions of
        'what has been selected from the grid then delete
        lD = 0
        ' lD walks the array. After a removal it is stepped back one, so the element shifted into
        ' that slot is examined next.
        Do
            lFound = False
            If iRow >= 0 And iCol >= 0 Then
                ' A lone entry with no Gc, no system item and a blank description is treated as an
                ' empty grid row and is not matched in row-and-column mode.
                If UBound(pub_PrtHdr) = 0 And pub_PrtHdr(0).iGc = 0 And pub_PrtHdr(0).iSysPrtHdrItem = 0 And pub_PrtHdr(0).sDescr.ToString.Trim = "" Then
                    'this condition ensures that newly added row of data in the grid
                    'where no data has been entered will not cause problems when deleting the data
                ElseIf pub_PrtHdr(lD).iRow = iRow And pub_PrtHdr(lD).iCol = iCol Then
                    'row and col
                    lFound = True
                End If
            ElseIf iRow >= 0 Then
                'check row only
                If pub_PrtHdr(lD).iRow = iRow Then
                    lFound = True
                End If
            ElseIf iCol >= 0 Then
                'check column only
                If pub_PrtHdr(lD).iCol = iCol Then
                    lFound = True
                End If
            End If

            'Delete cell from structure and adjustment
            If lFound Then
                ' The last remaining entry is blanked instead of removed, so the array never
                ' becomes empty.
                If UBound(pub_PrtHdr) = 0 Then
                    'There existed only one PrtHdr for deletion
                    'then treat the delete as a deletion of a
                    ' prtHdr with values equal to those of the new
                    'and blank PrtHdr()
                    struc_prtHdr_BlankItem(0, pub_PrtHdr)
                    Exit Do
                Else
                    ' Shifts the following entries down by one, then drops the last slot. Example:
                    ' three entries and a match at 1 move entry 2 to 1 and leave an upper bound of
                    ' 1.
                    For j = lD + 1 To UBound(pub_PrtHdr)
                        pub_PrtHdr(j - 1) = pub_PrtHdr(j)
                    Next j
                    ReDim Preserve pub_PrtHdr(UBound(pub_PrtHdr) - 1)
                End If
                lD = lD - 1
            End If
            lD = lD + 1
        Loop While lD <= UBound(pub_PrtHdr)
    End Sub

    ''' <summary>
    ''' Resets one entry's loaded fields to zero or empty. Unlike struc_PrtHdr_Clear it leaves
    ''' formatting flags empty rather than "0" and sets iNumColUse to 0, and it does not touch
    ''' sHdrNext, sGrid or sNoGrid.
    ''' </summary>
    Public Sub struc_prtHdr_BlankItem(ByVal iPosn As Integer, ByRef pub_PrtHdr() As struc_PrtHdr)

        pub_PrtHdr(iPosn).iRow = 0
        pub_PrtHdr(iPosn).iCol = 0
        pub_PrtHdr(iPosn).iRowColPosn = 0
        pub_PrtHdr(iPosn).iGc = 0
        pub_PrtHdr(iPosn).iSysPrtHdrItem = 0
        pub_PrtHdr(iPosn).sLocate = ""
        pub_PrtHdr(iPosn).sDescr = ""
        pub_PrtHdr(iPosn).iNumColUse = 0
        pub_PrtHdr(iPosn).sJustify = ""
        pub_PrtHdr(iPosn).sSize = ""
        pub_PrtHdr(iPosn).sBold = ""
        pub_PrtHdr(iPosn).sItalic = ""
        pub_PrtHdr(iPosn).sUnderline = ""
        pub_PrtHdr(iPosn).sUnderlineCell = ""

    End Sub

    ''' <summary>
    ''' Reads the page and font settings of one GcItem, whose ID is the first ';' part of sParam,
    ''' into a one-element font array. The row must exist, as Rows(0) is read directly.
    ''' </summary>
    Public Sub struc_Font_Load(ByVal sParam As String, _
                            ByRef strucFont() As struc_Font, _
                            ByRef cn As OleDbConnection)

        'Param GcItemID
        Dim aParam() As String
        Dim oCmd As OleDbCommand
        Dim oAdpt As OleDbDataAdapter
        Dim oDs As DataSet
        Dim sAlias As String = ""
        Dim sAlias2 As String = ""

        aParam = Split(sParam, ";")
        Dim sDataTableName As String = "GcItem"
        Dim sSQL As String = "SELECT * FROM GcItem WHERE GcItem.GcItemID = " & CLng(aParam(0))

        oAdpt = New OleDbDataAdapter()
        oCmd = New OleDbCommand(sSQL, cn)
        oAdpt.SelectCommand = oCmd
        oAdpt.TableMappings.Add("Table", sDataTableName)
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        ReDim Preserve strucFont(0)
        With oDs.Tables(0).Rows(0)
            'Populate MK6 Info if exists
            If .Item("MK6Info").ToString.Trim <> "" Then
                ' MK6Info holds nine ';' parts: font, size, orientation, paper size, duplex flag
                ' and the top, bottom, left and right margins. Example: "Arial;10;L;A4;1;5;5;8;8"
                ' gives size 10, duplex on, top and bottom margins 5, left and right margins 8.
                Dim aTemp() As String = Split(.Item("MK6Info").ToString.Trim, ";")
                strucFont(0).sFont = aTemp(0)
                strucFont(0).iSize = CInt(aTemp(1))
                strucFont(0).sOrientation = aTemp(2)
                strucFont(0).sPaperSize = aTemp(3)
                ' Only the exact text "1" turns duplex on.
                If aTemp(4) = "1" Then
                    strucFont(0).bDuplex = True
                Else
                    strucFont(0).bDuplex = False
                End If
                strucFont(0).iMarginT = CInt(aTemp(5))
                strucFont(0).iMarginB = CInt(aTemp(6))
                strucFont(0).iMarginL = CInt(aTemp(7))
                strucFont(0).iMarginR = CInt(aTemp(8))
            Else
                ' Defaults when MK6Info is empty: Arial, portrait, A4, no duplex and 10 on every
                ' margin. A size of 0 leaves the font size unset.
                strucFont(0).sFont = "Arial"
                strucFont(0).iSize = 0
                strucFont(0).sOrientation = "P"
                strucFont(0).sPaperSize = "A4"
                strucFont(0).bDuplex = False
                strucFont(0).iMarginT = 10
                strucFont(0).iMarginB = 10
                strucFont(0).iMarginL = 10
                strucFont(0).iMarginR = 10
            End If
        End With
        oDs.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike struc_Gc_iItemPos, this returns the first match and an Integer. It gives -1 when
    ''' nothing matches, the key kind is unknown or the array is empty.
    ''' </summary>
    Public Function struc_ScScl_iItemPos(ByVal sParam As String, _
                                    ByRef strucScScl() As struc_Scl) As Integer
        'if Scale Class found returns Size spec's Scale Class
        'position in the array
        'Param sScl;sValue or sSclSite;sValue or sSclDisp;sValue
        Dim aParam() As String
        Dim j As Integer
        Dim iPosn As Integer
        iPosn = -1

        aParam = Split(sParam, ";")

        For j = 0 To UBound(strucScScl)
            Select Case aParam(0)
                Case Is = "sScl"
                    If strucScScl(j).sScl.ToString = aParam(1) Then
                        iPosn = j
                        Exit For
                    End If
                Case Is = "sSclSite"
                    If strucScScl(j).sSclSite = aParam(1) Then
                        iPosn = j
                        Exit For
                    End If
                Case Is = "sSclDisp"
                    If strucScScl(j).sSclDisp = aParam(1) Then
                        iPosn = j
                        Exit For
                    End If
            End Select
        Next
        struc_ScScl_iItemPos = iPosn
    End Function

    Public Sub struc_Sc_Load(ByVal sParam As String, _
                    ByRef strucSCKs() As struc_ScKs, _
                    ByRef strucScDtl() As struc_ScDtl, _
                    ByVal strucScScl() As struc_Scl, _
                    ByRef cn As OleDbConnection)
        'Loads Size specs - no GC codes
        'Param ID;sScl (;sScl....) (;sScl....) etc  'a string containing only ID = load all Ks for the header
        'If sScl is a parameter the load only the sclposn and its alter

        'Loads a SpecifcKs structure into memory

        Dim aParam() As String
        Dim oCmd As OleDbCommand
        Dim oAdpt As OleDbDataAdapter
        Dim oDs As DataSet
        Dim oRow As DataRow
        Dim i As Integer
        Dim sSelect As String
        Dim sSdtlSelect As String

        aParam = Split(sParam, ";")
        sSelect = ""
        sSdtlSelect = ""

        ' Only ScKs rows whose GrmCmp is 'SC' are read; a missing row makes Rows(0) below raise an
        ' exception.
        sSelect = "SELECT * FROM ScKs WHERE ScKs.ScKsID = " & CLng(aParam(0)) & " AND ScKs.GrmCmp = 'SC'"
        oAdpt = New OleDbDataAdapter()
        oCmd = New OleDbCommand(sSelect, cn)

        oAdpt.SelectCommand = oCmd
        oAdpt.TableMappings.Add("Table", "ScKs")
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        ReDim Preserve strucSCKs(0)
        ' Both arrays get pub_co_MaxSz + 1 slots. The loop fills slots 0 to pub_co_MaxSz - 1 from
        ' columns SzID1 onward, leaving the last slot at its default.
        ReDim strucSCKs(0).sSzID(pub_co_MaxSz)
        ReDim strucSCKs(0).iSzID(pub_co_MaxSz)
        oRow = oDs.Tables(0).Rows(0)
        For i = 1 To pub_co_MaxSz
            ' A positive size ID keeps the ID and the reference text that sGcItemRef returns for
            ' it; zero or negative marks the slot as unused with 0 and "".
            If CInt(oRow("SzID" & i.ToString)) > 0 Then
                strucSCKs(0).iSzID(i - 1) = CInt(oRow("SzID" & i.ToString))
                strucSCKs(0).sSzID(i - 1) = sGcItemRef(CInt(oRow("SzID" & i.ToString)), cn)
            Else
                strucSCKs(0).iSzID(i - 1) = 0
                strucSCKs(0).sSzID(i - 1) = ""
            End If
        Next i
        strucSCKs(0).iGrmTypeID = CInt(oRow.Item("GrmTypeID"))
        strucSCKs(0).sGrmDescr = CStr(oRow.Item("GrmDescr"))
        strucSCKs(0).iFbId = CInt(oRow.Item("FbID"))
        strucSCKs(0).sFbDescr = CStr(oRow.Item("FbDescr"))
        strucSCKs(0).sFbStLenDescr = CStr(oRow.Item("FbStLenDescr"))
        oRow = Nothing

        ' Only the ID is forwarded. The trailing ';' makes the detail loader's second part exist
        ' and be empty, so every scale class row is loaded.
        struc_ScDtl_Load(aParam(0) & ";", strucScDtl, strucScScl, cn)

        oDs.Dispose()
    End Sub

    ''' <summary>
    ''' sParam is "ScID;classes", where classes is a '#'-separated list of scale class names or
    ''' empty for all rows. It needs the ';', because aParam(1) is read directly.
    ''' </summary>
    Public Sub struc_ScDtl_Load(ByVal sParam As String, _
                                ByRef strucScDtl() As struc_ScDtl, _
                                ByVal strucScScl() As struc_Scl, _
                                ByRef cn As OleDbConnection)
        Dim aParam() As String
        Dim oCmd As OleDbCommand
        Dim oAdpt As OleDbDataAdapter
        Dim oDs As DataSet
        Dim oRow As DataRow
        Dim sSelect As String
        Dim i As Integer
        Dim iRow As Integer
        Dim sInfo As String
        Dim sSclAlts() As String
        Dim bFound As Boolean

        aParam = Split(sParam, ";")

        'Get scale class alters if any
        oAdpt = New OleDbDataAdapter()
        ' All Info texts of the 'Y' rows are joined in Line order into one string, then split on
        ' ';' into pairs of class name and ID. Example: "S1;45;" followed by "S2;46" gives S1→45
        ' and S2→46.
        sSelect = "SELECT ScGc.Info FROM ScGc WHERE ScGc.ScID = " & CLng(aParam(0)) & " AND ScGc.Type =  'Y' ORDER BY ScGc.Line"
        oCmd = New OleDbCommand(sSelect, cn)
        Dim reader As System.Data.OleDb.OleDbDataReader
        ' The reader is read to the end and closed before the next command runs on the same
        ' connection.
        reader = oCmd.ExecuteReader()
        sInfo = ""
        If reader.HasRows Then
            ' Process Info.
            While reader.Read()
                sInfo = sInfo & reader.Item(0).ToString.Trim
            End While
        End If
        reader.Close()
        'NB: Structure uses Htg GC item name for size spec.altid value.
        ' Replacing that with ID so that conversion is not required if user changes the name later.
        sSclAlts = Split(sInfo, ";")

        'Get any optional pre-selected scale classes
        sSelect = "SELECT * FROM ScSclDtl WHERE ScSclDtl.ScID = " & CLng(aParam(0))
        Dim aTempCls() As String = Nothing
        ' Builds one placeholder per non-empty class. Example: "A#B" appends " AND (ScSclDtl.Scl =
        ' ? OR ScSclDtl.Scl = ?)".
        If aParam(1) <> "" Then
            'Select Scale Class Rows selected
            aTempCls = Split(aParam(1), "#")
            sSelect += " AND ("
            For iRow = 0 To UBound(aTempCls)
                If aTempCls(iRow) <> "" Then
                    If Not sSelect.EndsWith("(") Then
                        sSelect += " OR "
                    End If
                    sSelect = sSelect & "ScSclDtl.Scl = ?"
                End If
            Next iRow
            ' When every part was empty, e.g. "#", the dangling " AND (" (six characters) is
            ' removed and all rows are read.
            If sSelect.EndsWith(" AND (") Then
                sSelect = sSelect.Substring(0, sSelect.Length - 6)
            Else
                sSelect += ")"
            End If
        End If
        sSelect += " ORDER BY ScSclDtl.SclPos"

        oCmd = New OleDbCommand(sSelect, cn)
        ' Parameters are added in the same order and with the same empty-part skips as the
        ' placeholders, keeping the positional '?' values aligned.
        If aParam(1) <> "" Then
            For iRow = 0 To UBound(aTempCls)
                If aTempCls(iRow) <> "" Then
                    oCmd.Parameters.AddWithValue("?", aTempCls(iRow))
                End If
            Next iRow
        End If
        oAdpt.SelectCommand = oCmd
        oAdpt.TableMappings.Add("Table", "ScSclDtl")
        oDs = New DataSet()
        oAdpt.Fill(oDs)
        oAdpt.Dispose()

        ' Each rValSz gets 21 slots (0 to 20), and pub_co_MaxSz of them are filled, so
        ' pub_co_MaxSz must not exceed 21.
        ReDim Preserve strucScDtl(oDs.Tables(0).Rows.Count - 1)
        'Reserve array size for all rows
        For iRow = 0 To UBound(strucScDtl)
            ReDim strucScDtl(iRow).rValSz(20)
        Next iRow
        For iRow = 0 To oDs.Tables(0).Rows.Count - 1
            oRow = oDs.Tables(0).Rows(iRow)

            strucScDtl(iRow).sSclBrasaza = oRow.Item("Scl").ToString.Trim
            ' iPos is the class's index in strucScScl, or -1 when the class is not in that array.
            strucScDtl(iRow).iPos = struc_ScScl_iItemPos("sScl;" & oRow.Item("Scl").ToString.Trim, strucScScl)

            For i = 1 To pub_co_MaxSz
                strucScDtl(iRow).rValSz(i - 1) = CSng(oRow("ValSz" & i.ToString))
            Next i
            strucScDtl(iRow).sFactType = ""
            strucScDtl(iRow).rFact = 0
            strucScDtl(iRow).bSameAll = False
            strucScDtl(iRow).iRTTypeID = 0
            strucScDtl(iRow).iAtInfo = 0
            strucScDtl(iRow).iAltYnId = 0
            ' Classes starting with '#' take a fact type "1" to mean the same value for every
            ' size, stored over the first size slot. Classes starting with '@' hold a type ID and
            ' an integer from Fact. Other classes keep the fact type and factor as read.
            If oRow.Item("Scl").ToString.StartsWith("#") Then
                If oRow.Item("FactType") = "1" Then
                    strucScDtl(iRow).bSameAll = True
                    strucScDtl(iRow).rValSz(0) = CSng(oRow.Item("Fact"))
                End If
            ElseIf oRow.Item("Scl").ToString.StartsWith("@") Then
                strucScDtl(iRow).iRTTypeID = CInt(oRow.Item("RTTypeID"))
                strucScDtl(iRow).iAtInfo = CInt(oRow.Item("Fact"))
                If oRow.Item("FactType") = "1" Then
                    strucScDtl(iRow).bSameAll = True
                End If
            Else
                strucScDtl(iRow).sFactType = oRow.Item("FactType").ToString
                strucScDtl(iRow).rFact = CDbl(oRow.Item("Fact"))
            End If
            bFound = False
            ' Step 2 visits only the class names at even positions. After Exit For, i still points
            ' at the match, so i + 1 is its ID. Example: with "S1;45;S2;46", class S2 matches at i
            ' = 2 and gives iAltYnId 46.
            For i = 0 To UBound(sSclAlts) Step 2
                If oRow.Item("Scl").ToString.Trim = sSclAlts(i) Then
                    bFound = True
                    Exit For
                End If
            Next i
            If bFound = True Then
                'Resolve the val to a gcitemID
                strucScDtl(iRow).iAltYnId = CInt(sSclAlts(i + 1))
            End If
            ' Classes without a pair in Info keep iAltYnId at 0, as set above.
            oRow = Nothing
        Next
        oDs.Dispose()

    End Sub


End Module
