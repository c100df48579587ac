Option Strict Off
Option Explicit On
Imports C1.Win.C1Command
Imports System.Runtime.InteropServices
Imports C1.Win.C1Input
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1TrueDBGrid
Imports System.Data.SqlClient
Imports email = System.Net.Mail
Imports fin = System.IO
Imports CyveVio.basGblEnum
Imports System.Security.Cryptography

Partial Module basStrucCode
    ''' <summary>
    ''' Loads the route whose RtStruId is field 0 of sParam and returns True when one was found. The
    ''' INNER JOIN drops a route whose MachId has no GcItem, so it then returns False and
    ''' strucRtStruc is left as passed.
    ''' </summary>
    Public Function struc_RtStruc_bGet(ByVal sParam As String, ByRef strucRtStruc As struc_RtStru, ByRef cn As OleDb.OleDbConnection) As Boolean
        'Last checked: 060517
        'Release 1
        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "iRtStruId"
        '1) Array(1).sParam contains "iRtStruId;iRtStruId where iRtStruId can be, -1,x or iRtStruId1;y;y,...;iRtStruIdn;z;z,. 
        'eg a) : "-1;-1;iRtStruId1;iRtStruId2,...,;iRtStruIdn" example "-1;-1;1;2"; first value contains "-1" which will restore the struc in original order.
        '           b) 1: "iRtStruId;iRtStruId" (Scl order is the same on form)

        'Order of array(Of enum):
        '1) iRtStruId=mintKsAssMain

        Dim cm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim arrKsScl() As String = Split(sParam, ";")
        Dim sSqlSelCmd As String = ""

        sSqlSelCmd = "SELECT GcItem.Descr as MachDescr, RtStru.RtStruId, RtStru.Ref, RtStru.Descr as RtDescr, RtStru.Act, " & _
                        "RtStru.MachId  FROM RtStru INNER JOIN GcItem ON RtStru.MachId = GcItem.GcItemID " & _
                        "WHERE RtStru.RtStruId = ?"
        cm = New OleDb.OleDbCommand(sSqlSelCmd, cn)
        ' Field 0 must convert to an integer; for example "12;12" loads route 12.
        cm.Parameters.AddWithValue("?", CInt(arrKsScl(0)))
        dr = cm.ExecuteReader
        struc_RtStruc_bGet = dr.HasRows
        ' Ordinals follow the SELECT list, so dr(0) is the machine description, and reordering the
        ' columns shifts every index. If several rows came back, the last one would win.
        While dr.Read()
            strucRtStruc.iRtStruId = dr(1)
            strucRtStruc.sRef = dr(2).ToString.Trim
            strucRtStruc.sDescr = dr(3).ToString.Trim
            strucRtStruc.sAct = dr(4).ToString.Trim
            strucRtStruc.iMachID = dr(5)
            strucRtStruc.sMachDescr = dr(0).ToString.Trim
        End While
        dr.Close()
    End Function
    ''' <summary>
    ''' Builds one entry per item of the list chosen by sKsScl, then overlays the site display and
    ''' print settings stored in KsSclLng for iKsSclLngID. An sKsScl not listed below leaves
    ''' arrGcItems at its single default element, so strKsScl gets one default entry.
    ''' </summary>
    Public Sub struc_KsScl_Load(ByVal iKsSclLngID As Integer, ByVal sKsScl As String, ByRef strKsScl() As struc_KsScl, ByRef cn As OleDb.OleDbConnection)
        Dim bFound As Boolean
        Dim cm As OleDb.OleDbCommand
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As DataSet 'table KsSclLng (can have many datasets)
        Dim i, j As Integer 'counters
        Dim sSqlSelCmd As String
        Dim arrGcItems(0) As struc_GcItem 'used to iStore GenCode(Limited Scl format)
        Dim arrMk6Info() As String
        Dim arrMk6InfoMRK() As String

        Select Case sKsScl
            Case ""
                Call struc_GcItem_Load("SYS_KS_SCL;;MK6Info", arrGcItems, cn) 'GenCode
            Case "P"
                Call struc_GcItem_Load("SYS_KS_SCLMRK;;MK6Info", arrGcItems, cn) 'GenCode
            Case "MRK"
                Call struc_GcItem_Load("SYS_KS_SCLMRK_MRK;;MK6Info", arrGcItems, cn) 'GenCode
            Case "MIX"
                Call struc_GcItem_Load("SYS_KS_SCLMIXFASH;;MK6Info", arrGcItems, cn) 'GenCode
            Case "SUB"
                Call struc_GcItem_Load("SYS_KS_SCLSUB;;MK6Info", arrGcItems, cn) 'GenCode
            Case "PAN"
                Call struc_GcItem_Load("SYS_PAN;;MK6Info", arrGcItems, cn) 'GenCode
            Case "LEN"
                Call struc_GcItem_Load("SYS_GEN_LENWID;;MK6Info", arrGcItems, cn) 'GenCode
            Case "SEQ"
                Call struc_GcItem_Load("SYS_KS_SEQ;;MK6Info", arrGcItems, cn) 'GenCode
            Case "GRA"
                Call struc_GcItem_Load("SYS_KS_GRA;;MK6Info", arrGcItems, cn) 'GenCode
            Case "RAV"
                Call struc_GcItem_Load("SYS_KS_SCLRAV;;MK6Info", arrGcItems, cn) 'GenCode
            Case "POK"
                Call struc_GcItem_Load("SYS_KS_SCLPOCK;;MK6Info", arrGcItems, cn) 'GenCode
        End Select

        ' ds.Tables(0) holds all KsSclLng rows for this ID. Main-list and sub-list rows are told
        ' apart by SclSub below.
        sSqlSelCmd = "SELECT * FROM KsSclLng WHERE KsSclLng.KsSclLngID = " & iKsSclLngID.ToString
        cm = New OleDb.OleDbCommand(sSqlSelCmd, cn)
        da.SelectCommand = cm

        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        ' Resize keeps the caller's existing entries up to the new length. The fields set below
        ' are overwritten, and entry i always mirrors arrGcItems(i), so iPos equals its index.
        Array.Resize(strKsScl, UBound(arrGcItems) + 1)

        'initialise arrKsScl values:
        'Scl format
        For i = 0 To UBound(arrGcItems)
            'Scl format
            strKsScl(i).iPos = i
            strKsScl(i).sScl = arrGcItems(i).sRef
            strKsScl(i).sDescr = arrGcItems(i).sDescr
            strKsScl(i).sMK6Info = arrGcItems(i).sMK6Info
            strKsScl(i).iNumLines = 0
            strKsScl(i).sSeq = ""
            strKsScl(i).sSclSite = ""
            strKsScl(i).sGraWidLen = ""
            strKsScl(i).sPrtSclSite = ""
            strKsScl(i).sPrtPfx = ""
            strKsScl(i).sPrtSfx = ""
            Select Case sKsScl
                Case ""
                    ' For the main list, MK6Info must hold at least four ';' fields, and field 0
                    ' is unused. Example: "a;3;S;W" gives iNumLines 3, sSeq "S" and sGraWidLen
                    ' "W".
                    arrMk6Info = Split(arrGcItems(i).sMK6Info, ";")
                    strKsScl(i).iNumLines = arrMk6Info(1)
                    strKsScl(i).sSeq = arrMk6Info(2)
                    strKsScl(i).sGraWidLen = arrMk6Info(3)
                Case "P"
                    ' The P list reads iNumLines from field 2 instead, so its MK6Info needs at
                    ' least three fields. Other lists leave iNumLines at 0 and sSeq and sGraWidLen
                    ' empty.
                    arrMk6InfoMRK = Split(arrGcItems(i).sMK6Info, ";")
                    strKsScl(i).iNumLines = arrMk6InfoMRK(2)
            End Select

            ' Every KsSclLng row is tested against every item. When several rows match one item,
            ' the last matching row's settings win.
            For j = 0 To ds.Tables(0).Rows.Count - 1
                bFound = False
                Select Case sKsScl
                    Case ""
                        ' Main-list settings come from rows with an empty SclSub, matched on Scl.
                        ' Example: a row with Scl "M" and an empty SclSub applies to item "M".
                        If ds.Tables(0).Rows(j)("SclSub").ToString.Trim = "" Then
                            If ds.Tables(0).Rows(j)("Scl").ToString.Trim = strKsScl(i).sScl Then
                                bFound = True
                            End If
                        End If
                    Case Else
                        ' Sub-list settings come from rows whose Scl holds the list code itself,
                        ' for example "P", and whose SclSub names the item.
                        If ds.Tables(0).Rows(j)("SclSub").ToString.Trim <> "" And _
                            ds.Tables(0).Rows(j)("Scl").ToString.Trim = sKsScl Then
                            If ds.Tables(0).Rows(j)("SclSub").ToString.Trim = strKsScl(i).sScl Then
                                bFound = True
                            End If
                        End If
                End Select

                ' Items with no matching row keep the empty site and print values set above.
                If bFound Then
                    'sScl Site
                    strKsScl(i).sSclSite = ds.Tables(0).Rows(j)("ScrSclSite").ToString.Trim
                    If strKsScl(i).sSclSite <> "" Then
                        strKsScl(i).sSclDisp = strKsScl(i).sSclSite
                    Else
                        strKsScl(i).sSclDisp = strKsScl(i).sScl
                    End If
                    'sPrt format
                    strKsScl(i).sPrtSclSite = ds.Tables(0).Rows(j)("PrtSclSite").ToString.Trim
                    strKsScl(i).sPrtPfx = ds.Tables(0).Rows(j)("PrtPfx").ToString.Trim
                    strKsScl(i).sPrtSfx = ds.Tables(0).Rows(j)("PrtSfx").ToString.Trim
                End If
            Next
        Next
        'sScl Site 
        'In any case, loop through the Array AGAIN, and see if there are any empty strucKsScl(iLoop).sSclSite, then fill the item with one (depending)
        For i = 0 To UBound(arrGcItems)
            ' This pass gives every item a display value, including items with no KsSclLng row:
            ' the site name when set, else the scale reference. Example: sScl "M" with site "Med"
            ' shows "Med", and with no site it shows "M".
            If strKsScl(i).sSclSite <> "" Then
                strKsScl(i).sSclDisp = strKsScl(i).sSclSite
            Else
                strKsScl(i).sSclDisp = strKsScl(i).sScl
            End If
        Next

        ds.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the index of the first entry matching the key in field 0 of sParam. Returns -1 when
    ''' nothing matches, when the key is unknown or when the array is empty.
    ''' </summary>
    Public Function struc_KsScl_iItemPos(ByVal sParam As String, ByRef strucKsScl() As struc_KsScl)
        'Last checked: 120413
        'Release 1

        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "sScl"
        '0) Array(0).sParam contains "sSclSite"
        '0) Array(0).sParam contains "sSclDisp"
        '0) Array(0).sParam contains "sMK6Info"
        '0) Array(0).sParam contains "sMK6InfoWithFashSeq"
        '1) Array(1).sParam contains "sScl;sScl where sScl can be, x or iScl1;y;y,...;iSclI;z;z,...
        ' eg a) :"sScl; sScl";

        Dim intX As Integer
        Dim intY As Integer
        Dim arrParam() As String

        struc_KsScl_iItemPos = -1
        arrParam = Split(sParam, ";")
        intX = -1
        For intY = 0 To UBound(strucKsScl)
            Select Case arrParam(0)
                Case "sScl"
                    If strucKsScl(intY).sScl = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclSite"
                    If strucKsScl(intY).sSclSite = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclDisp"
                    If strucKsScl(intY).sSclDisp = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
                Case "sMK6Info"
                    ' The value must sit between two semicolons, so the first and last MK6Info
                    ' fields are never found. Example: in "a;3;S;W" the key "sMK6Info;3" matches
                    ' but "sMK6Info;W" does not.
                    If strucKsScl(intY).sMK6Info.Contains(";" & arrParam(1) & ";") Then
                        intX = intY
                        Exit For
                    End If
                Case "sMK6InfoWithFashSeq"
                    ' Matches the value prefixed by '*' or by field 2 of sParam. Example:
                    ' "sMK6InfoWithFashSeq;5;F" finds ";*5;" or ";F5;". Or evaluates both sides,
                    ' so field 2 must exist even when the '*' form matches.
                    If strucKsScl(intY).sMK6Info.Contains(";*" & arrParam(1) & ";") Or _
                        strucKsScl(intY).sMK6Info.Contains(";" & arrParam(2) & arrParam(1) & ";") Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclDispAndDescr"
                    ' And evaluates both sides, so sParam needs field 2 for these two keys on
                    ' every entry checked.
                    If strucKsScl(intY).sSclDisp = arrParam(1) And _
                        strucKsScl(intY).sMK6Info.Contains(";" & arrParam(2) & ";") Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclAndDescr"
                    If strucKsScl(intY).sScl = arrParam(1) And _
                        strucKsScl(intY).sMK6Info.Contains(";" & arrParam(2) & ";") Then
                        intX = intY
                        Exit For
                    End If

            End Select
        Next
        If intX >= 0 Then
            struc_KsScl_iItemPos = intX
        End If
    End Function
    ''' <summary>
    ''' For each KsPrtPanRouteUnit row with this ID, resolves the row's Ref against the valid list
    ''' named by the matching entry's sGcRef. Rows with no matching entry are ignored. Entries with
    ''' no row keep their earlier sRef and iRefPos.
    ''' </summary>
    Public Sub struc_KsPrtPanRoute_Load(ByVal iKsPrtPanRouteID As Integer, ByRef strucValidExtKsSclLng() As struc_GcItem, _
        ByRef strucValidKsPrtUnit() As struc_GcItem, ByRef strucKsPrtPanRoute() As struc_KsPrtPanRoute, _
        ByRef cn As OleDb.OleDbConnection)
        'Last checked: 071212
        'Release 1
        '     ' The description of each array(Of enum) is can be found on each enum (in basEnum)

        Dim cm As OleDb.OleDbCommand
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As DataSet 'table KsPrtPanRouteUnit (can have many datasets)
        Dim i, j, iGcItemPos As Integer 'counters
        Dim sSqlSelCmd As String
        Dim sPanArea As String
        Dim sPanRoute As String

        sSqlSelCmd = "SELECT * FROM KsPrtPanRouteUnit WHERE KsPrtPanRouteUnit.KsPrtPanRouteUnitID = " & iKsPrtPanRouteID.ToString
        cm = New OleDb.OleDbCommand(sSqlSelCmd, cn)
        da.SelectCommand = cm
        da.TableMappings.Add("Table", "KsPrtPanRouteUnit")

        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        For i = 0 To ds.Tables(0).Rows.Count - 1
            sPanArea = ds.Tables(0).Rows(i)("PanArea").ToString.Trim
            sPanRoute = ds.Tables(0).Rows(i)("PanRoute").ToString.Trim
            For j = 0 To UBound(strucKsPrtPanRoute)
                If strucKsPrtPanRoute(j).sPanRoute = sPanRoute And _
                    strucKsPrtPanRoute(j).sPanArea = sPanArea Then
                    Select Case strucKsPrtPanRoute(j).sGcRef
                        Case "EXT_KS_SCLLNG"
                            ' For EXT_KS_SCLLNG the Ref column is looked up as a GcItem ID, and
                            ' sRef takes the reference from the valid list rather than the raw
                            ' column value.
                            iGcItemPos = struc_GcItem_iItemPos("iGcItemID;" & ds.Tables(0).Rows(i)("Ref").ToString.Trim & ";" & ds.Tables(0).Rows(i)("Ref").ToString.Trim, strucValidExtKsSclLng)
                            ' A miss leaves this entry unchanged. Exit For ends the search exactly
                            ' as the Exit For below would.
                            If iGcItemPos = -1 Then
                                Exit For
                            End If
                            strucKsPrtPanRoute(j).sRef = strucValidExtKsSclLng(iGcItemPos).sRef
                            strucKsPrtPanRoute(j).iRefPos = iGcItemPos
                        Case "SYS_KS_PRT_UNIT"
                            ' For SYS_KS_PRT_UNIT the Ref is looked up as a reference and stored
                            ' as read. A miss leaves the entry unchanged.
                            iGcItemPos = struc_GcItem_iItemPos("sRef;" & ds.Tables(0).Rows(i)("Ref").ToString.Trim & ";" & ds.Tables(0).Rows(i)("Ref").ToString.Trim, strucValidKsPrtUnit)
                            If Not iGcItemPos = -1 Then
                                strucKsPrtPanRoute(j).sRef = ds.Tables(0).Rows(i)("Ref").ToString.Trim
                                strucKsPrtPanRoute(j).iRefPos = iGcItemPos
                            End If
                    End Select
                    ' Only the first entry with this route and area is updated per row. An entry
                    ' with any other sGcRef still ends the search without changes.
                    Exit For
                End If
            Next
        Next

        ds.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the first entry matching route and GcRef, with PanArea also matched for the second
    ''' key, or -1.
    ''' </summary>
    Public Function struc_KsPrtPanRoute_iItemPos(ByVal sParam As String, ByRef strucKsPrtPanRoute() As struc_KsPrtPanRoute)
        'Last checked: 071212
        'Release 1

        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "sPanRoute&sGcRef"
        '0) Array(0).sParam contains "sPanRoute&sGcRef&sPanArea"
        '1) Array(1).sParam contains "sPanRoute&sGcRef;sPanRoute&sGcRef where sPan" & ";" & "an can be, x or iPan1;y;y,...;iScl1;z;z,..
        ' eg a) :"sPanRoute&sGcRef;sPanRoute&sGcRef" = "sSpan1,1;Ctc"

        Dim intX As Integer
        Dim intY As Integer
        Dim arrParam() As String

        struc_KsPrtPanRoute_iItemPos = -1
        arrParam = Split(sParam, ";")
        intX = -1
        For intY = 0 To UBound(strucKsPrtPanRoute)
            Select Case arrParam(0)
                Case "sPanRoute&sGcRef"
                    ' And evaluates every operand, so sParam needs all fields for the chosen key.
                    ' Example: "sPanRoute&sGcRef;R1;SYS_KS_PRT_UNIT" needs three fields, and the
                    ' PanArea form needs four.
                    If strucKsPrtPanRoute(intY).sPanRoute = arrParam(1) And _
                        strucKsPrtPanRoute(intY).sGcRef = arrParam(2) Then
                        intX = intY
                        Exit For
                    End If
                Case "sPanRoute&sGcRef&sPanArea"
                    If strucKsPrtPanRoute(intY).sPanRoute = arrParam(1) And _
                        strucKsPrtPanRoute(intY).sGcRef = arrParam(2) And _
                        strucKsPrtPanRoute(intY).sPanArea = arrParam(3) Then
                        intX = intY
                        Exit For
                    End If
            End Select
        Next
        If intX >= 0 Then
            struc_KsPrtPanRoute_iItemPos = intX
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the first entry whose sPanRef equals field 1, or -1. "sPanRef" is the
    ''' only key.
    ''' </summary>
    Public Function struc_KsPrtPanInfo_iItemPos(ByVal sParam As String, ByRef strucKsPrtPanInfo() As struc_KsPrtPanInfo)
        'Last checked: 071212
        'Release 1

        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "sPanRef"
        '1) Array(1).sParam contains "sPanRef;sPanRef where sPan" & ";" & "an can be,
        'eg a) : "sSpan1;Spn1"

        Dim intX As Integer
        Dim intY As Integer
        Dim arrParam() As String

        struc_KsPrtPanInfo_iItemPos = -1
        arrParam = Split(sParam, ";")
        intX = -1
        For intY = 0 To UBound(strucKsPrtPanInfo)
            Select Case arrParam(0)
                Case "sPanRef"
                    If strucKsPrtPanInfo(intY).sPanRef = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
            End Select
        Next
        If intX >= 0 Then
            struc_KsPrtPanInfo_iItemPos = intX
        End If
    End Function
    ''' <summary>
    ''' The same lookup as struc_KsScl_iItemPos, limited to sScl, sSclSite and sSclDisp. The first
    ''' match wins, and -1 is returned otherwise.
    ''' </summary>
    Public Function struc_Scl_iItemPos(ByVal sParam As String, ByRef strucScl() As struc_Scl)
        'Last checked: 071204
        'Release 1

        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "sScl"
        '0) Array(0).sParam contains "sSclSite"
        '0) Array(0).sParam contains "sSclDisp"
        '1) Array(1).sParam contains "sScl;sScl where sScl can be, x or iScl1;y;y,...;iSclI;z;z,...
        'eg a) : "sScl; sScl";

        Dim intX As Integer
        Dim intY As Integer
        Dim arrParam() As String

        struc_Scl_iItemPos = -1
        arrParam = Split(sParam, ";")
        intX = -1
        For intY = 0 To UBound(strucScl)
            Select Case arrParam(0)
                Case "sScl"
                    If strucScl(intY).sScl = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclSite"
                    If strucScl(intY).sSclSite = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
                Case "sSclDisp"
                    If strucScl(intY).sSclDisp = arrParam(1) Then
                        intX = intY
                        Exit For
                    End If
            End Select
        Next
        If intX >= 0 Then
            struc_Scl_iItemPos = intX
        End If
    End Function
    ''' <summary>
    ''' Loads the Fb row whose FbID is field 1 of sParam, and field 0 is not used. Example: "Fb;60"
    ''' loads FbID 60. The array always ends with at least one element.
    ''' </summary>
    Public Sub struc_FbFull_Load(ByVal sParam As String, ByRef strucFbFull() As struc_FbFull, ByRef cn As OleDb.OleDbConnection)
        'Last checked: 071215
        'Release 1
        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "Scl", value is "Scl Ref (any Scl will do)"
        '1) Array(1).sParam contains "Fb", value is "Fb Ref (any Fb will do)"
        '2) Array(2).sParam contains a Fb formula "Fb" & formula Ref 
        'Order of array(Of enum):
        '0) iFbID=mintFbID
        '1) iFbRef=mintFbRef

        Dim cm As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As DataSet 'table fb
        Dim i As Integer 'counters
        Dim sSqlSelCmd As String
        Dim arrFbRef() As String

        arrFbRef = Split(sParam, ";")

        sSqlSelCmd = "" 'table fb
        sSqlSelCmd = "SELECT * FROM Fb WHERE Fb.FbID = ?"

        da = New OleDb.OleDbDataAdapter
        cm = New OleDb.OleDbCommand(sSqlSelCmd, cn)
        cm.Parameters.AddWithValue("?", CInt(arrFbRef(1)))
        da.SelectCommand = cm
        da.TableMappings.Add("Table", "Fb")

        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        'Array loading
        If ds.Tables(0).Rows.Count = 0 Then
            ' With no row, one element is kept and only iFbID is reset to 0 below. The other
            ' fields keep whatever that element held before, so callers should test iFbID rather
            ' than sRef.
            Array.Resize(strucFbFull, 1)
        Else
            Array.Resize(strucFbFull, ds.Tables(0).Rows.Count)
        End If


        If ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0)
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        strucFbFull(i).iFbID = .Item("FbId")
                        strucFbFull(i).sDvn = .Item("Dvn").ToString.Trim
                        strucFbFull(i).sGrmCmp = .Item("GrmCmp").ToString.Trim
                        strucFbFull(i).sRef = .Item("Ref").ToString.Trim
                        strucFbFull(i).sDescr = .Item("Descr").ToString.Trim
                        strucFbFull(i).sAct = .Item("Act").ToString.Trim
                        If IsDBNull(.Item("GaId")) Then
                            strucFbFull(i).sGaId = 0
                        Else
                            strucFbFull(i).sGaId = .Item("GaId")
                        End If
                        If IsDBNull(.Item("YnLenNed")) Then
                            strucFbFull(i).iYnLenNed = 0
                        Else
                            strucFbFull(i).iYnLenNed = .Item("YnLenNed")
                        End If
                        ' ToString turns a null YnLenUnit into an empty string, as for the text
                        ' columns above.
                        strucFbFull(i).cYnLenUnit = .Item("YnLenUnit").ToString.Trim
                        ' A null CouPerRnd defaults to 1, not 0 like the other numeric columns.
                        If IsDBNull(.Item("CouPerRnd")) Then
                            strucFbFull(i).cCouPerRnd = 1
                        Else
                            strucFbFull(i).cCouPerRnd = .Item("CouPerRnd")
                        End If
                        If IsDBNull(.Item("SlvHeadRatio")) Then
                            strucFbFull(i).rSlvHeadRatio = 0.0
                        Else
                            strucFbFull(i).rSlvHeadRatio = .Item("SlvHeadRatio")
                        End If
                        If IsDBNull(.Item("SlvHeadCou")) Then
                            strucFbFull(i).iSlvHeadCou = 0
                        Else
                            strucFbFull(i).iSlvHeadCou = .Item("SlvHeadCou")
                        End If
                        If IsDBNull(.Item("SlvHeadNed")) Then
                            strucFbFull(i).iSlvHeadNed = 0
                        Else
                            strucFbFull(i).iSlvHeadNed = .Item("SlvHeadNed")
                        End If
                        If IsDBNull(.Item("SlvHeadRatioVB")) Then
                            strucFbFull(i).rSlvHeadRatioVB = 0.0
                        Else
                            strucFbFull(i).rSlvHeadRatioVB = .Item("SlvHeadRatioVB")
                        End If
                        If IsDBNull(.Item("SlvHeadCouVB")) Then
                            strucFbFull(i).iSlvHeadCouVB = 0
                        Else
                            strucFbFull(i).iSlvHeadCouVB = .Item("SlvHeadCouVB")
                        End If
                        If IsDBNull(.Item("SlvHeadNedVB")) Then
                            strucFbFull(i).iSlvHeadNedVB = 0
                        Else
                            strucFbFull(i).iSlvHeadNedVB = .Item("SlvHeadNedVB")
                        End If
                    End With
                Next
            End With

        Else
            '(use case:TuftrainValueGet("Fb;0;FbP"), not going to find anything)
            strucFbFull(0).iFbID = 0
        End If

        ds.Dispose()

    End Sub
    ''' <summary>
    ''' Field 0 of sParam picks the source table and field 1 the ID, and only 0 (table Fb) is
    ''' handled. Example: "0;60" loads FbID 60.
    ''' </summary>
    Public Sub struc_FbBasic_Load(ByVal sParam As String, ByRef strucFbBasic() As struc_FbBasic, ByRef cn As OleDb.OleDbConnection)
        'Last checked: 071215
        'Release 1
        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "Scl", value is "Scl Ref (any Scl will do)"
        '1) Array(1).sParam contains "Fb", value is "Fb Ref (any Fb will do)"
        '2) Array(2).sParam contains a Fb formula "Fb" & formula Ref 
        'Order of array(Of enum):
        '0) iFbID=mintFbID
        '1) iFbRef=mintFbRef
        '2) iIsFbVB=mintIsFbVB

        Dim cm As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As DataSet 'table fb
        Dim i As Integer 'counters
        Dim sSqlSelCmd As String
        Dim sTblNm As String
        Dim arrFbRef() As String

        arrFbRef = Split(sParam, ";") ' 0 or 1, ID

        sSqlSelCmd = ""
        sTblNm = ""
        ' With Option Strict Off the string field is compared with 0 numerically.
        Select Case arrFbRef(0)
            Case 0
                'fb:"Fb"
                sTblNm = "Fb"
                sSqlSelCmd = "SELECT * FROM Fb WHERE Fb.FbID = ?"
        End Select

        da = New OleDb.OleDbDataAdapter
        cm = New OleDb.OleDbCommand(sSqlSelCmd, cn)
        ' The parameter is added only for the Fb query, whose text holds the single '?'.
        If sTblNm = "Fb" Then
            cm.Parameters.AddWithValue("?", CInt(arrFbRef(1)))
        End If
        da.SelectCommand = cm
        da.TableMappings.Add("Table", sTblNm)

        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        'Array loading
        If ds.Tables(0).Rows.Count = 0 Then
            Array.Resize(strucFbBasic, 1)
        Else
            Array.Resize(strucFbBasic, ds.Tables(0).Rows.Count)
        End If


        If ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0)
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        strucFbBasic(i).iFbID = .Item("FbID")
                        strucFbBasic(i).sRef = .Item("Ref").ToString.Trim
                        strucFbBasic(i).sDescr = .Item("Descr").ToString.Trim
                        strucFbBasic(i).sAct = .Item("Act").ToString.Trim

                    End With
                Next
            End With

        Else
            ' Unlike struc_FbFull_Load, every field is cleared here, so no value from the caller's
            ' earlier array survives an empty result.
            strucFbBasic(0).iFbID = 0
            strucFbBasic(0).sRef = ""
            strucFbBasic(0).sDescr = ""
            strucFbBasic(0).sAct = ""
        End If

        ds.Dispose()
    End Sub
    ''' <summary>
    ''' There is no Exit For here, so the last matching entry wins, unlike the other lookups. Keys
    ''' are iFbID, sRef and sDescr, and sParam takes the form "iFbID;60". Returns -1 when nothing
    ''' matches.
    ''' </summary>
    Public Function struc_FbBasic_iItemPos(ByVal sParam As String, ByRef strucFbBasic() As struc_FbBasic)
        'Last checked: 071227
        'Release 1

        ' The description of each array(Of enum) is can be found on each enum (in basEnum)
        '0) Array(0).sParam contains "iFbID"
        '1) Array(1).sParam contains "iFbID;iFbID where iFbID can be, x or iFbID1
        '2) Array(2).sParam contains "iFbID Sml;iFbID Sml where x or iFbD Sml1
        'eg a) : "iFbID=60"

        Dim intX As Integer
        Dim intY As Integer
        Dim arrParam() As String
        struc_FbBasic_iItemPos = -1
        arrParam = Split(sParam, ";")
        intX = -1
        For intY = 0 To UBound(strucFbBasic)
            Select Case arrParam(0)
                Case "iFbID"
                    ' The ID is compared as text, so "060" does not match 60.
                    If strucFbBasic(intY).iFbID.ToString = arrParam(1) Then
                        intX = intY
                    End If
                Case "sRef"
                    If strucFbBasic(intY).sRef = arrParam(1) Then
                        intX = intY
                    End If
                Case "sDescr"
                    If strucFbBasic(intY).sDescr = arrParam(1) Then
                        intX = intY
                    End If
            End Select
        Next
        If intX >= 0 Then
            struc_FbBasic_iItemPos = intX
        End If
    End Function

End Module
