' Loads rows from the Dvn, GrmCmpArea and Lng tables into caller-owned structure arrays, writes
' one Lng record back, and derives scale values from an already loaded struc_ScDtl array. Each
' loader builds a query, fills a DataSet through an OleDbDataAdapter, resizes the ByRef array to
' the row count and copies the columns across, turning DBNull text into empty strings and trimming
' text. Fill opens and closes the connection itself if needed, but the ExecuteReader call in the
' save routine needs it already open. The two ScDtl functions only read the array passed in and
' find entries through struc_ScDtl_iItemPos.
Option Strict Off
Option Explicit On

Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb


Module basStrucCode

#Region "*** struc_Dvn ***"
    Sub struc_Dvn_Load(ByVal iDvnId As Integer, _
                                ByRef strucDvn() As struc_Dvn, _
                                ByRef cn As OleDbConnection)

        Dim sSql As String
        Dim cmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As DataSet
        Dim i As Integer = 0

        ' An iDvnId of -1 loads every Dvn row sorted by Ref; any other value loads at most the row
        ' with that DvnID.
        If iDvnId = -1 Then
            sSql = "SELECT * FROM Dvn ORDER BY Dvn.Ref"
        Else
            sSql = "SELECT * FROM Dvn WHERE Dvn.DvnID = " & iDvnId.ToString
        End If
        cmd = New OleDbCommand(sSql, cn)
        da.SelectCommand = cmd
        da.TableMappings.Add("Table", "Dvn")
        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        ' With no rows the upper bound becomes -1, which leaves an empty array; otherwise earlier
        ' entries past the new size are dropped and the kept ones are overwritten below.
        ReDim Preserve strucDvn(ds.Tables(0).Rows.Count - 1)

        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' DvnID, UsrID, UpdTime and DfltGrmCmpAreaID get no DBNull check and rely on Option
            ' Strict Off conversion, so a NULL in any of them throws an InvalidCastException.
            strucDvn(i).iDvnID = ds.Tables(0).Rows(i).Item("DvnID")
            If IsDBNull(ds.Tables(0).Rows(i).Item("Ref")) = True Then
                strucDvn(i).sRef = ""
            Else
                strucDvn(i).sRef = ds.Tables(0).Rows(i).Item("Ref").ToString.Trim
            End If
            If IsDBNull(ds.Tables(0).Rows(i).Item("Descr")) = True Then
                strucDvn(i).sDescr = ""
            Else
                strucDvn(i).sDescr = ds.Tables(0).Rows(i).Item("Descr").ToString.Trim
            End If
            If IsDBNull(ds.Tables(0).Rows(i).Item("MK5ExpDir")) = True Then
                strucDvn(i).sMK5ExpDir = ""
            Else
                strucDvn(i).sMK5ExpDir = ds.Tables(0).Rows(i).Item("MK5ExpDir").ToString.Trim
            End If
            If IsDBNull(ds.Tables(0).Rows(i).Item("Act")) = True Then
                strucDvn(i).sAct = ds.Tables(0).Rows(i).Item("Act").ToString.Trim
            Else
                strucDvn(i).sAct = ds.Tables(0).Rows(i).Item("Act").ToString.Trim
            End If
            strucDvn(i).iUsrID = ds.Tables(0).Rows(i).Item("UsrID")
            strucDvn(i).dUpdTime = ds.Tables(0).Rows(i).Item("UpdTime")
            strucDvn(i).iDfltGrmCmpAreaID = ds.Tables(0).Rows(i).Item("DfltGrmCmpAreaID")
        Next

        ds.Dispose()

    End Sub
#End Region

#Region "*** struc_GrmCmpArea ***"
    Sub struc_GrmCmpArea_Load(ByVal iGrmCmpAreaID As Integer, _
                              ByRef strucGrmCmpArea() As struc_GrmCmpArea, _
                              ByRef cn As OleDbConnection)

        Dim sSql As String
        Dim cmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As DataSet
        Dim i As Integer = 0

        ' An iGrmCmpAreaID of -1 loads all rows ordered by Ref; any other value filters on that
        ' single ID.
        If iGrmCmpAreaID = -1 Then
            sSql = "SELECT * FROM GrmCmpArea ORDER BY GrmCmpArea.Ref"
        Else
            sSql = "SELECT * FROM GrmCmpArea WHERE GrmCmpArea.GrmCmpAreaID = " & iGrmCmpAreaID.ToString
        End If
        cmd = New OleDbCommand(sSql, cn)
        da.SelectCommand = cmd
        da.TableMappings.Add("Table", "Dvn")
        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        ' The array is sized to the result exactly, so an empty result yields an empty array.
        ReDim Preserve strucGrmCmpArea(ds.Tables(0).Rows.Count - 1)

        For i = 0 To ds.Tables(0).Rows.Count - 1
            If IsDBNull(ds.Tables(0).Rows(i).Item("Ref")) = True Then
                strucGrmCmpArea(i).sRef = ""
            Else
                strucGrmCmpArea(i).sRef = ds.Tables(0).Rows(i).Item("Ref").ToString.Trim
            End If
            If IsDBNull(ds.Tables(0).Rows(i).Item("Descr")) = True Then
                strucGrmCmpArea(i).sDescr = ""
            Else
                strucGrmCmpArea(i).sDescr = ds.Tables(0).Rows(i).Item("Descr").ToString.Trim
            End If

            If IsDBNull(ds.Tables(0).Rows(i).Item("Act")) = True Then
                strucGrmCmpArea(i).sAct = ""
            Else
                strucGrmCmpArea(i).sAct = ds.Tables(0).Rows(i).Item("Act").ToString.Trim
            End If

            ' These three columns are converted without a DBNull check, so a NULL here throws.
            strucGrmCmpArea(i).iGrmCmpAreaID = ds.Tables(0).Rows(i).Item("GrmCmpAreaID")
            strucGrmCmpArea(i).iUsrID = ds.Tables(0).Rows(i).Item("UsrID")
            strucGrmCmpArea(i).dUpdTime = ds.Tables(0).Rows(i).Item("UpdTime")
        Next

        ds.Dispose()

    End Sub
#End Region

#Region "*** struc_Lang ***"
    Public Sub struc_LangLoad(ByVal sFunc As String, _
                             ByRef strucLang() As struc_Lang, _
                             ByRef cn As OleDbConnection)

        Dim sSql As String
        Dim sFuncArray() As String
        Dim cmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As DataSet
        Dim i As Integer

        ' sFunc is a semicolon list whose first field picks the query; for "0" the second and
        ' third fields give LngRef and Num, e.g. "0;X;15" selects LngRef "X" with Num 15.
        sFuncArray = Split(sFunc, ";")
        sSql = ""

        Select Case sFuncArray(0)
            Case "0"
                sSql = "SELECT * FROM Lng " & _
                        "WHERE Lng.LngRef = ? AND " & _
                        "Lng.Num = ?"
        End Select

        cmd = New OleDbCommand(sSql, cn)
        ' OleDb binds parameters by the order of the ? markers, not by name, so they must be added
        ' in the same order as in the SQL.
        If sFuncArray(0) = "0" Then
            cmd.Parameters.AddWithValue("@LngRef", sFuncArray(1))
            cmd.Parameters.AddWithValue("@Num", CInt(sFuncArray(2)))
        End If
        da.SelectCommand = cmd
        da.TableMappings.Add("Table", "Gc")
        ds = New DataSet
        da.Fill(ds)
        da.Dispose()

        ' Callers always get at least one element: a match fills one entry per row, and no match
        ' yields a single entry with iNum -1 as a not-found marker.
        If ds.Tables(0).Rows.Count > 0 Then
            ReDim Preserve strucLang(ds.Tables(0).Rows.Count - 1)

            For i = 0 To ds.Tables(0).Rows.Count - 1
                strucLang(i).sLngRef = ds.Tables(0).Rows(i).Item("LngRef")
                ' The trimmed text is converted back to a number through the implicit conversion
                ' allowed by Option Strict Off.
                strucLang(i).iNum = ds.Tables(0).Rows(i).Item("Num").ToString.Trim
                If IsDBNull(ds.Tables(0).Rows(i).Item("Txt")) = True Then
                    strucLang(i).sTxt = ""
                Else
                    strucLang(i).sTxt = ds.Tables(0).Rows(i).Item("Txt").ToString.Trim
                End If
                If IsDBNull(ds.Tables(0).Rows(i).Item("NoUpd")) = True Then
                    strucLang(i).sNoUpd = ""
                Else
                    strucLang(i).sNoUpd = ds.Tables(0).Rows(i).Item("NoUpd").ToString.Trim
                End If
            Next
        Else
            ReDim Preserve strucLang(0)
            strucLang(0).sLngRef = ""
            strucLang(0).iNum = -1
            strucLang(0).sTxt = ""
            strucLang(0).sNoUpd = ""
        End If

        ds.Dispose()

    End Sub

    Sub struc_LangSave(ByVal sFunc As String, _
                     ByRef strucLang() As struc_Lang, _
                     ByRef cn As OleDbConnection)

        Dim sSql As String
        Dim sFuncArray() As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim i As Integer

        ' The first field of sFunc selects the statement: "NEW" inserts a Lng row, "UPDATE"
        ' rewrites one.
        sFuncArray = Split(sFunc, ";")
        sSql = ""

        Select Case sFuncArray(0)
            Case "NEW"
                sSql = "INSERT INTO Lng ([LngRef], [Num], [Txt], [NoUpd]) VALUES (" & _
                        "?," & _
                        "?," & _
                        "?," & _
                        "?)"
            Case "UPDATE"
                sSql = "UPDATE Lng SET " & _
                    "Lng.LngRef = ?," & _
                    "Lng.Num = ?," & _
                    "Lng.Txt = ?," & _
                    "Lng.NoUpd = ?" & _
                    " WHERE Lng.LngRef = ? AND " & _
                    "Lng.Num = ?"
        End Select

        cmd = New OleDbCommand(sSql, cn)

        ' Only the element at index i is written, and i keeps its default of 0 in this routine.
        Select Case sFuncArray(0)
            Case "NEW", "UPDATE"
                ' If(x, "") sends an empty string instead of Nothing for the text columns.
                cmd.Parameters.AddWithValue("@LngRef", If(strucLang(i).sLngRef, ""))
                cmd.Parameters.AddWithValue("@Num", strucLang(i).iNum)
                cmd.Parameters.AddWithValue("@Txt", If(strucLang(i).sTxt, ""))
                cmd.Parameters.AddWithValue("@NoUpd", If(strucLang(i).sNoUpd, ""))
        End Select
        ' The WHERE placeholders receive the same LngRef and Num as the SET part, so the record is
        ' matched by its current key and the key values stay unchanged.
        If sFuncArray(0) = "UPDATE" Then
            cmd.Parameters.AddWithValue("@LngRefOld", If(strucLang(i).sLngRef, ""))
            cmd.Parameters.AddWithValue("@NumOld", strucLang(i).iNum)
        End If

        ' ExecuteReader runs the statement; no rows are read and the reader is closed at once.
        dr = cmd.ExecuteReader()

        dr.Close()

    End Sub
#End Region

#Region "*** struc_ScDtl ***"
    'Ermitteln des factors für die Berechung der LIMA Values (KS/KP) 
    Public Function struc_ScDtl_rPctFactorForScl(ByVal sBrasazaScl As String, _
                                                 ByRef strucScDtl() As struc_ScDtl) As Single

        ' Result is 0 when no entry matches, when rFact is 0, or when sFactType is not "1";
        ' otherwise rFact rounded to two decimals, e.g. 0.756 gives 0.76.
        Dim rtnValue As Single = 0
        Dim iPos As String

        ' Lookup keys have the form "sSclBrasaza;<scale>", and -1 means no match.
        iPos = struc_ScDtl_iItemPos("sSclBrasaza;" & sBrasazaScl, strucScDtl)
        If iPos = -1 Then Exit Function

        With strucScDtl(iPos)
            If .rFact = 0 Then Exit Function
            Select Case .sFactType
                Case "1"    'Prozent Factor
                    rtnValue = System.Math.Round(.rFact, 2)
            End Select
        End With

        struc_ScDtl_rPctFactorForScl = rtnValue
    End Function

    'Ermitteln der Value für die Berechnung der LimaValues(KS/KP)
    Public Function struc_ScDtl_rValueForKsCalc(ByVal sScUnit As String, _
                                                ByVal sBrasazaScl As String, _
                                                ByVal iSize As Integer, _
                                                ByRef strucScDtl() As struc_ScDtl) As Single

        Dim iPos As Integer
        ' -1 is returned whenever no matching entry is found or the "@" form cannot be resolved.
        Dim rtnValue As Single = -1
        Dim asSclParts() As String

        ' A plain scale name is looked up directly; names starting with "@" take the branch below.
        If sBrasazaScl.StartsWith("@") = False Then
            iPos = struc_ScDtl_iItemPos("sSclBrasaza;" & sBrasazaScl, strucScDtl)
            If iPos <> -1 Then
                ' rValSz is indexed by iSize, so iSize must be within that array's bounds.
                rtnValue = strucScDtl(iPos).rValSz(iSize)
                If strucScDtl(iPos).rFact <> 0 Then
                    'Wert mit v.K.S.Fact modifizieren
                    Select Case strucScDtl(iPos).sFactType
                        ' Type "0" adds rFact and type "1" multiplies by rFact rounded to two
                        ' decimals; any other type leaves the value as read.
                        Case "0"  'Add Fact
                            rtnValue = rtnValue + strucScDtl(iPos).rFact
                        Case "1" 'Mult Fact
                            rtnValue = rtnValue * System.Math.Round(strucScDtl(iPos).rFact, 2)
                    End Select
                End If
                ' The listed scales return the value unchanged; for all others the value is
                ' multiplied by 2.545 when sScUnit is "I" and then by 100, e.g. 1.2 plus an
                ' additive rFact of 0.5 gives 1.7, then 4.3265 with unit "I", then 432.65.
                Select Case sBrasazaScl
                    Case "LDSL", "LDBO", "SMN", "COLT", "AHFC", "AHFN", "RGPC"
                    Case Else
                        If sScUnit = "I" Then
                            rtnValue = rtnValue * 2.545
                        End If
                        rtnValue = rtnValue * 100
                End Select
            End If
        Else
            'Englische 1973
            If sBrasazaScl.Contains("-") = True Then
                ' Only the part before the first "-" is used as the lookup key, "@" included, e.g.
                ' "@P-X" searches "sSclBrasaza;@P"; a name without "-" returns -1.
                asSclParts = Split(sBrasazaScl, "-")
                iPos = struc_ScDtl_iItemPos("sSclBrasaza;" & asSclParts(0), strucScDtl)
                If iPos <> -1 Then
                    ' The second character picks what to return: "P" yields iAtInfo, any other
                    ' character leaves -1.
                    Select Case sBrasazaScl.Chars(1)
                        Case "P"c
                            rtnValue = strucScDtl(iPos).iAtInfo
                    End Select
                End If
            End If
        End If

        struc_ScDtl_rValueForKsCalc = rtnValue
    End Function

#End Region

End Module
