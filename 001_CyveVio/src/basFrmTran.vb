' Translates reference codes into numeric IDs and back for a set of database tables, and fetches a
' few related text fields, all through the caller's OleDb connection. Each routine runs SELECT
' statements in which text values are bound as positional ? parameters while numeric IDs are
' written straight into the SQL, then reads the rows with a data reader and closes it before
' returning. Most lookups keep the value of the last row read and return -1, 0 or an empty string
' when nothing matches. Several chain into each other: get_iStrId resolves a Ks ID through
' get_iKsId, and get_iGcItemID resolves a group through get_iGcID. The connection must already be
' open; sGetUsrInit, iRefToID, iRefToIDLng and GcItemTran catch errors and show them in a message
' box, while the other routines let errors reach the caller.
Partial Module basFrmTran
    ''' <summary>
    ''' Returns the Init column of the Usr row whose UsrID equals iUsrId, and an ID of 0 returns a
    ''' fixed support label without a query. If no row matches, the result is "Not Found: " plus the
    ''' ID, for example "Not Found: 42". On a database error a message box shows the error and the
    ''' function returns whatever sTemp holds so far, normally "".
    ''' </summary>
    Public Function sGetUsrInit( _
        ByVal iUsrId As Integer, _
            ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""
        If iUsrId.ToString.Trim = "" Then
            iUsrId = 0
        End If
        If iUsrId = 0 Then
            sTemp = "BRASAZA Support"
        Else
            Try
                sSQL = "select usr.Init from Usr where Usr.UsrID = " & iUsrId.ToString
                cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
                r = cmd.ExecuteReader()
                If r.HasRows() Then
                    ' If several rows share the ID, the last one read wins.
                    While r.Read()
                        sTemp = r(0)
                    End While
                Else
                    sTemp = "Not Found: " & iUsrId.ToString
                End If
            Catch
                MsgBox(Err.Description)
            End Try
            ' This check sits outside the Try, so the reader is closed both after success and
            ' after a caught error.
            If r IsNot Nothing Then
                r.Close()
            End If
        End If
        Return sTemp
    End Function
    ''' <summary>
    ''' Resolves a Ref in the table named by sTable to its ID and MK6Info and hands both back
    ''' through the ByRef arguments. Both are reset first, so when no row matches the caller sees -1
    ''' and "". Only "GC" selects a query, in any letter case because UCase is applied.
    ''' </summary>
    Public Sub iRefToID(ByVal sTable As String, _
                        ByVal sRef As String, _
                        ByRef iID As Integer, _
                        ByRef sMK6Info As String, _
                        ByRef cn As System.Data.OleDb.OleDbConnection)
        ' iID = -1 if sRef not found
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        iID = -1
        sMK6Info = ""
        sSQL = ""
        Select Case UCase(sTable)
            Case "GC"
                sSQL = "SELECT Gc.GcID, Gc.MK6Info FROM Gc WHERE Gc.Ref = ?"
        End Select
        Try
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            ' OleDb binds ? placeholders by position, so this single value fills Gc.Ref. A Nothing
            ' reference is sent as an empty string.
            cmd.Parameters.AddWithValue("@Ref", If(sRef, ""))
            r = cmd.ExecuteReader()
            If r.HasRows() Then
                While r.Read()
                    iID = r(0)
                    ' ToString turns a DBNull MK6Info into "". With duplicate Refs, the last row
                    ' read supplies both outputs.
                    sMK6Info = r(1).ToString
                End While
            End If
        Catch
            MsgBox(Err.Description & vbCrLf & sSQL)
        End Try
        If r IsNot Nothing Then
            r.Close()
        End If
    End Sub
    ''' <summary>
    ''' Performs the same lookup as iRefToID and also returns Gc.Lng through iLng, with a null Lng
    ''' mapped to 0. iLng is not reset before the query, so when no row matches it keeps whatever
    ''' value the caller passed in.
    ''' </summary>
    Public Sub iRefToIDLng(ByVal sTable As String, _
                        ByVal sRef As String, _
                        ByRef iID As Integer, _
                        ByRef sMK6Info As String, _
                        ByRef iLng As Integer, _
                        ByRef cn As System.Data.OleDb.OleDbConnection)
        ' iID = -1 if sRef not found
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        iID = -1
        sMK6Info = ""
        sSQL = ""
        Select Case UCase(sTable)
            Case "GC"
                sSQL = "SELECT Gc.GcID, Gc.MK6Info, Gc.Lng FROM Gc WHERE Gc.Ref = ?"
        End Select
        Try
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", If(sRef, ""))
            r = cmd.ExecuteReader()
            If r.HasRows() Then
                While r.Read()
                    iID = r(0)
                    sMK6Info = r(1).ToString
                    If IsDBNull(r(2)) Then
                        iLng = 0
                    Else
                        iLng = r(2)
                    End If
                End While
            End If
        Catch
            MsgBox(Err.Description & vbCrLf & sSQL)
        End Try
        If r IsNot Nothing Then
            r.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up one GcItem, either by Ref inside group iGcId or, when sRef is empty, by the
    ''' GcItemID the caller passes in iGcItemID; that argument is therefore both input and output.
    ''' On a match it returns Descr, MK6Info and the row's GcItemID. When the row's Lng is positive,
    ''' Descr is replaced by the text lngReturnTxt yields for My.Settings.Lng and that Lng.
    ''' </summary>
    Public Sub GcItemTran(ByVal iGcId As Integer, _
                            ByVal sRef As String, _
                            ByRef iGcItemID As Integer, _
                            ByRef sDescr As String, _
                            ByRef sMK6Info As String, _
                            ByRef cn As System.Data.OleDb.OleDbConnection)
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        sDescr = ""
        sMK6Info = ""
        Dim iLng As Integer
        sSQL = ""
        If sRef <> "" Then
            sSQL = "SELECT GcItem.Descr, GcItem.MK6Info, GcItem.GcItemID, GcItem.Lng FROM GcItem WHERE GcItem.Ref = ? AND GcItem.GcID = " & iGcId.ToString
        Else
            sSQL = "SELECT GcItem.Descr, GcItem.MK6Info, GcItem.GcItemID, GcItem.Lng FROM GcItem WHERE GcItem.GcItemID = " & iGcItemID.ToString
        End If
        Try
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            ' The parameter is added only for the Ref form of the query, because that is the only
            ' form with a ? placeholder.
            If sRef <> "" Then
                cmd.Parameters.AddWithValue("@Ref", sRef)
            End If
            r = cmd.ExecuteReader()
            If r.HasRows() Then
                While r.Read()
                    sDescr = r(0)
                    sMK6Info = r(1).ToString
                    iGcItemID = r(2)
                    If IsDBNull(r(3)) Then
                        iLng = 0
                    Else
                        iLng = r(3)
                    End If
                End While
                ' iLng comes from the last row read, so the replacement text follows that row.
                If iLng > 0 Then
                    sDescr = lngReturnTxt(My.Settings.Lng, iLng, cn)
                End If
            Else
                ' With no row, the ID is zeroed and Descr becomes a readable marker; for example,
                ' iGcId 12 with sRef "AB" gives "12/AB: NOT FOUND".
                iGcItemID = 0
                sDescr = iGcId.ToString & "/" & sRef & ": NOT FOUND"
                sMK6Info = ""
            End If
        Catch
            MsgBox(Err.Description & vbCrLf & sSQL)
        End Try
        If r IsNot Nothing Then
            r.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns the GcID of the last Gc row with the given Ref, or 0 when none matches.
    ''' </summary>
    Public Function get_iGcID(ByVal sGcRef As String, ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = 0
        sSQL = "SELECT Gc.GcID FROM Gc WHERE Gc.Ref = ?"
        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sGcRef, ""))
        r = cmd.ExecuteReader()
        While r.Read()
            iID = r(0)
        End While
        r.Close()

        Return iID
    End Function

    ''' <summary>
    ''' Returns the GcItemId for an item Ref within a Gc group, or 0 if none is found. When iGcId is
    ''' 0, the group is first resolved from sGcRef through get_iGcID, so callers may pass either the
    ''' group ID or its Ref.
    ''' </summary>
    Public Function get_iGcItemID(ByVal sGcRef As String, _
                                  ByVal iGcId As Integer, _
                                  ByVal sGcItemRef As String, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = 0

        If iGcId = 0 Then
            iGcId = get_iGcID(sGcRef, cn)
        End If

        sSQL = "SELECT GcItem.GcItemId FROM GcItem WHERE GcItem.GcId = " & iGcId.ToString & " AND GcItem.Ref = ?"
        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("@Ref", If(sGcItemRef, ""))
        r = cmd.ExecuteReader()
        While r.Read()
            ' The ID is read as trimmed text and converted back to Integer implicitly on
            ' assignment.
            iID = r(0).ToString.Trim
        End While
        r.Close()

        Return iID
    End Function

    ''' <summary>
    ''' Finds the GcItem Ref tagged for sPrtType inside the Gc group whose Ref is SYS_GCGRP. The
    ''' group's GcID is read first. If no such group exists, iID stays -1, the second query is
    ''' skipped and "" is returned.
    ''' </summary>
    Public Function get_sGcGrp_GrmCmp_For_KSPrt(ByVal sPrtType As String, _
                                                ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer
        Dim sTemp As String

        iID = -1
        sTemp = ""

        sSQL = "SELECT Gc.GcID FROM Gc WHERE Gc.Ref = 'SYS_GCGRP'"
        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        r = cmd.ExecuteReader()
        While r.Read()
            iID = r(0)
        End While

        r.Close()

        If iID <> -1 Then
            sSQL = "SELECT GcItem.Ref FROM GcItem WHERE GcItem.GcID = " & iID.ToString & " AND GcItem.MK6Info LIKE ?"
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            ' The pattern wraps the tag in semicolons. For example, sPrtType "A" gives "%;KSPA;%",
            ' which matches an MK6Info such as ";X;KSPA;Y;" but not ";KSPAB;", so a longer tag
            ' with the same prefix is not picked up.
            cmd.Parameters.AddWithValue("@MK6Info", "%;KSP" & sPrtType & ";%")
            r = cmd.ExecuteReader()
            ' If several items carry the tag, the last one read is returned.
            While r.Read()
                sTemp = r(0).ToString.Trim
            End While
        End If
        r.Close()
        Return sTemp
    End Function

    ''' <summary>
    ''' Returns the trimmed Str.Ref for iStrId, and iFunc 0 and 1 both give that value. Any other
    ''' iFunc, or an iStrId of 0 or less, gives "".
    ''' </summary>
    Public Function get_sStrRef(ByVal iFunc As Integer, _
                                ByVal iStrId As Integer, _
                                ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        If iStrId > 0 Then

            sSQL = "SELECT Str.Ref FROM Str WHERE Str.StrID = " & iStrId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                Select Case iFunc
                    Case 0
                        sTemp = r(0).ToString.Trim
                    Case 1
                        sTemp = r(0).ToString.Trim
                End Select
            End While
            r.Close()
        End If
        Return (sTemp)
    End Function

    Public Function get_sRsRefSzNot(ByVal iFunc As Integer, _
                                  ByVal iRsId As Integer, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As String
        ' 0 = Ref;Nos;NumTrim
        ' 1 = Ref 
        ' 2 = Nos 
        ' 3 = NumTrim 
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        ' An ID of 0 or less skips the query and returns "", as does an iFunc outside 0 to 3.
        If iRsId > 0 Then
            sSQL = "SELECT Rs.Ref, Rs.Nos, Rs.NumTrim FROM Rs WHERE Rs.RsID = " & iRsId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                Select Case iFunc
                    Case 0
                        ' For example, Ref "R1", Nos 2 and NumTrim 15 give "R1;2;15", and ToString
                        ' turns any null column into an empty field.
                        sTemp = r(0).ToString.Trim & ";" & r(1).ToString.Trim & ";" & r(2).ToString.Trim
                    Case 1
                        sTemp = r(0).ToString.Trim
                    Case 2
                        sTemp = r(1).ToString.Trim
                    Case 3
                        sTemp = r(2).ToString.Trim
                End Select
            End While
            r.Close()
        End If
        Return (sTemp)
    End Function

    Public Function get_sKsRefSz(ByVal iFunc As Integer, _
                                  ByVal iKsId As Integer, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As String
        ' 0 = Ref;Nos 
        ' 1 = Ref 
        ' 2 = Nos 
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        If iKsId > 0 Then
            sSQL = "SELECT Ks.Ref, Ks.Nos FROM Ks WHERE Ks.KsID = " & iKsId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                Select Case iFunc
                    Case 0
                        ' For example, Ref "K7 " and Nos 3 give "K7;3", and a null Nos gives "K7;"
                        ' because DBNull converts to "".
                        sTemp = r(0).ToString.Trim & ";" & r(1).ToString.Trim
                    Case 1
                        sTemp = r(0).ToString.Trim
                    Case 2
                        sTemp = r(1).ToString.Trim
                End Select
            End While
            r.Close()
        End If
        Return (sTemp)
    End Function

    ''' <summary>
    ''' Returns the KsIds whose ScId is iScId, joined with ";", keeping only those for which
    ''' basStrucCode.struc_ScKs_Load puts "SC" into element 4 of its line buffer. The IDs are
    ''' collected into a string first, so the reader is already closed when the per-ID loads reuse
    ''' the same connection.
    ''' </summary>
    Public Function get_sKsIdsLinkedToSC(ByVal iScId As Integer, _
                                         ByRef cn As System.Data.OleDb.OleDbConnection) As String

        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""
        Dim sTempResult As String
        sTempResult = ""

        If iScId > 0 Then
            sSQL = "SELECT Ks.KsId FROM Ks WHERE Ks.ScId = " & iScId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            If r.HasRows Then
                While r.Read()
                    If sTemp <> "" Then
                        sTemp = sTemp & ";"
                    End If
                    sTemp = sTemp & r(0).ToString
                End While
            End If
            r.Close()
            If sTemp <> "" Then
                Dim sTempArr() As String
                sTempArr = Split(sTemp, ";")
                Dim i As Integer
                ' The array is declared with upper bound 4, so it has elements 0 to 4 and index 4
                ' is valid.
                Dim sTempLine(4) As String
                Dim soKsList(0) As struc_ScKs
                Dim sTempAddList As String
                sTempAddList = ""
                For i = 0 To UBound(sTempArr)
                    ' The key passed is ";<ScId>;<KsId>", so ScId 3 with KsId 9 gives ";3;9".
                    ' sTempLine and soKsList are reused on every pass.
                    basStrucCode.struc_ScKs_Load(";" & iScId.ToString & ";" & sTempArr(i), sTempLine, soKsList, cn)
                    ' For KsIds 5 and 9 where only 9 reports "SC", the result is "9"; if none
                    ' qualify, the result is "".
                    If sTempLine(4) = "SC" Then
                        If sTempAddList <> "" Then
                            sTempAddList = sTempAddList & ";"
                        End If
                        sTempAddList = sTempAddList & sTempArr(i)
                    End If
                Next i
                sTempResult = sTempAddList
            End If
        End If
        Return (sTempResult)
    End Function

    ''' <summary>
    ''' Returns the KsId matching Ref, Nos and Dvn, or -1 when sKsRef is blank, sNos is 0 or less,
    ''' or no row matches. sNos is an Integer written into the SQL, while Ref and Dvn are bound as
    ''' parameters.
    ''' </summary>
    Public Function get_iKsId(ByVal sKsRef As String, _
                              ByVal sNos As Integer, _
                              ByVal sDvn As String, _
                              ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1

        If sKsRef.Trim <> "" And sNos > 0 Then
            sSQL = "SELECT Ks.KsId FROM Ks WHERE Ks.Ref = ? AND Ks.Nos = " & sNos.ToString & " AND Ks.Dvn = ?"
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            ' OleDb binds by position, so adding Dvn before Ref would swap the two filters.
            cmd.Parameters.AddWithValue("@Ref", sKsRef.ToString.Trim)
            cmd.Parameters.AddWithValue("@Dvn", If(sDvn, ""))
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
            End While
            r.Close()
        End If
        Return iID
    End Function

    ''' <summary>
    ''' Returns the RsID for a Ref under a given KsID, NumTrim and Dvn, or -1 when sRsRef is blank
    ''' or nothing matches. The two numeric filters are inlined, so only Ref and Dvn are parameters,
    ''' and they must stay in that order.
    ''' </summary>
    Public Function get_iRsId(ByVal sRsRef As String, _
                              ByVal iNumTrim As Integer, _
                              ByVal iKsId As Integer, _
                              ByVal sDvn As String, _
                              ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1

        If sRsRef.Trim <> "" Then
            sSQL = "SELECT Rs.RsID FROM Rs WHERE Rs.Ref = ? AND Rs.KsID = " & iKsId.ToString & " AND Rs.NumTrim = " & iNumTrim.ToString & " AND Rs.Dvn = ?"
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", sRsRef.Trim())
            cmd.Parameters.AddWithValue("@Dvn", If(sDvn, ""))
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
            End While
            r.Close()
        End If
        Return iID
    End Function
    ''' <summary>
    ''' Queries the Str table and returns Str.StrID for a Ref within KsId iKsId, or -1. The blank
    ''' check uses the trimmed text, while sKrRef itself is bound as given.
    ''' </summary>
    Public Function get_iKrId(ByVal sKrRef As String, _
                                  ByVal iKsId As Integer, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1


        If sKrRef.Trim <> "" Then
            sSQL = "SELECT Str.StrID FROM Str WHERE Str.Ref = ? AND Str.KsId = " & iKsId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", sKrRef)
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
            End While
            r.Close()
        End If

        Return iID
    End Function

    ''' <summary>
    ''' Returns the StrId for sStrRef within a Ks. The Ks is either given directly as iKsID or, when
    ''' iKsID is -1, resolved from sKsRef, sNos and sDvn through get_iKsId. If that resolution is
    ''' skipped or finds nothing, iKsID stays -1 and is still used as the filter. The function
    ''' returns -1 when sStrRef is blank or no row matches.
    ''' </summary>
    Public Function get_iStrId(ByVal sKsRef As String, _
                               ByVal sNos As Integer, _
                               ByVal iKsID As Integer, _
                               ByVal sStrRef As String, _
                               ByVal sDvn As String, _
                               ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1


        If iKsID = -1 Then
            If sKsRef.Trim <> "" And sNos > 0 Then
                iKsID = get_iKsId(sKsRef, sNos, sDvn, cn)
            Else
                iKsID = -1
            End If
        End If

        If sStrRef.Trim <> "" Then
            sSQL = "SELECT Str.StrId FROM Str WHERE Str.KsId = " & iKsID.ToString & " AND Str.Ref = ?"
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", sStrRef.ToString.Trim)
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
            End While
            r.Close()
        End If
        Return iID
    End Function

    ''' <summary>
    ''' Returns the ScId stored on the Ks row with KsId iKsId, or -1 when no row matches.
    ''' </summary>
    Public Function get_iScIdForKsId(ByVal iKsId As Integer, _
                              ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1

        sSQL = "SELECT Ks.ScId FROM Ks WHERE Ks.KsId= " & iKsId.ToString
        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        r = cmd.ExecuteReader()
        While r.Read()
            iID = r(0)
        End While
        r.Close()

        Return iID
    End Function

    ''' <summary>
    ''' Works in the reverse direction of the Str lookups: returns the KsId of Str row iStrId, or -1
    ''' if there is none.
    ''' </summary>
    Public Function get_iKsIdForStrId(ByVal iStrId As Integer, _
                                      ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1

        sSQL = "SELECT Str.KsId FROM Str WHERE Str.StrId = " & iStrId.ToString
        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        r = cmd.ExecuteReader()
        While r.Read()
            iID = r(0)
        End While
        r.Close()

        Return iID
    End Function

    Public Function get_sScRefSz(ByVal iFunc As Integer, _
                                  ByVal iScId As Integer, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As String
        ' 0 = Ref;Nos 
        ' 1 = Ref 
        ' 2 = Nos 
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        ' An ID of 0 or less skips the query, and an iFunc outside 0 to 2 also leaves the result
        ' "".
        If iScId > 0 Then
            sSQL = "SELECT Sc.Ref, Sc.Nos FROM Sc WHERE Sc.ScID = " & iScId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                Select Case iFunc
                    Case 0
                        sTemp = r(0).ToString.Trim & ";" & r(1).ToString.Trim
                    Case 1
                        sTemp = r(0).ToString.Trim
                    Case 2
                        sTemp = r(1).ToString.Trim
                End Select
            End While
            r.Close()
        End If
        Return (sTemp)
    End Function
    ''' <summary>
    ''' Returns one ScId for Ref and Dvn, or -1. An iNos of 0 returns -1 without a query. The values
    ''' -999 and 999 ignore Nos and pick the row with the highest or the lowest Nos respectively,
    ''' while any other value must match Sc.Nos exactly.
    ''' </summary>
    Public Function get_iScId(ByVal sScRef As String, _
                              ByVal iNos As Integer, _
                              ByVal sDvn As String, _
                              ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1

        If sScRef.Trim <> "" And iNos <> 0 Then

            ' The Ref check repeats the outer one, so only iNos decides the branch. For example,
            ' rows with Nos 1, 2 and 4 give the ScId of Nos 4 for -999 and the ScId of Nos 1 for
            ' 999.
            If sScRef.Trim <> "" And iNos = -999 Then
                sSQL = "SELECT Sc.ScId FROM Sc WHERE Sc.Ref = ? AND Sc.Dvn = ? ORDER BY Sc.Nos DESC"
            ElseIf sScRef.Trim <> "" And iNos = 999 Then
                sSQL = "SELECT Sc.ScId FROM Sc WHERE Sc.Ref = ? AND Sc.Dvn = ? ORDER BY Sc.Nos"
            Else ' create SQL so that the functionality is not changed for other modules
                sSQL = "SELECT Sc.ScId FROM Sc WHERE Sc.Ref = ? AND Sc.Nos = " & iNos.ToString & " AND Sc.Dvn = ?"
            End If

            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", sScRef.ToString.Trim)
            cmd.Parameters.AddWithValue("@Dvn", If(sDvn, ""))
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
                ' Leaving after the first row is what makes the ORDER BY sentinels work. For the
                ' exact-match query it means the first of any duplicates is used.
                Exit While
            End While
            r.Close()
        End If
        Return iID
    End Function

    ''' <summary>
    ''' Returns the trimmed Sc.Unit, found by iScId when it is positive and otherwise by Ref, Nos
    ''' and Dvn. It returns "" when nothing matches.
    ''' </summary>
    Public Function get_sScUnit(ByVal iScId As Integer, _
                                ByVal sScRef As String, _
                                ByVal iNos As Integer, _
                                ByVal sDvn As String, _
                                ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        If iScId > 0 Then
            sSQL = "SELECT Sc.Unit FROM Sc WHERE Sc.ScId = " & iScId.ToString.Trim
        Else
            sSQL = "SELECT Sc.Unit FROM Sc WHERE Sc.Ref = ? AND Sc.Nos = " & iNos.ToString & " AND Sc.Dvn = ?"
        End If

        cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
        ' This test is the exact complement of the one that chose the SQL, so parameters are added
        ' only to the query that has ? placeholders. The two conditions must change together.
        If iScId <= 0 Then
            cmd.Parameters.AddWithValue("@Ref", sScRef.ToString.Trim)
            cmd.Parameters.AddWithValue("@Dvn", If(sDvn, ""))
        End If
        r = cmd.ExecuteReader()
        While r.Read()
            sTemp = r(0).ToString.Trim()
        End While
        r.Close()
        Return sTemp
    End Function
    ''' <summary>
    ''' Collects every RtStruID with the given Ref, across all Dvn values, as a ";"-joined list such
    ''' as "4;11". sDtlOrTxt "T" reads RtStruTxt and any other value reads RtStruDtl. An empty sRef
    ''' returns "" without a query.
    ''' </summary>
    Public Function get_sRtStruId_MultDvn(ByVal sRef As String, _
                                           ByVal sDtlOrTxt As String, _
                                           ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        If sRef <> "" Then
            sSQL = ""
            If sDtlOrTxt = "T" Then
                sSQL = "SELECT RtStruTxt.RtStruID FROM RtStruTxt WHERE RtStruTxt.Ref = ?"
            Else
                sSQL = "SELECT RtStruDtl.RtStruID FROM RtStruDtl WHERE RtStruDtl.Ref = ?"
            End If
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@Ref", sRef.ToString.Trim)
            r = cmd.ExecuteReader()
            While r.Read()
                If sTemp <> "" Then
                    sTemp = sTemp & ";"
                End If
                sTemp = sTemp & r(0).ToString.Trim()
            End While
            r.Close()
        End If
        Return sTemp
    End Function

    ''' <summary>
    ''' Reads Ref, Descr, MachNum and StruTypeID for one RtStru row and formats them by iFunc: 0
    ''' gives Ref, 1 gives Descr, 2 gives Ref;Descr, 3 gives Ref;MachNum, and 4 gives Ref followed
    ''' by the sGcItemRef text for the StruTypeID.
    ''' </summary>
    Public Function get_sRtStruRefDescr(ByVal iFunc As Integer, _
                                        ByVal iRtStruId As Integer, _
                                        ByVal sDtlOrTxt As String, _
                                        ByRef cn As System.Data.OleDb.OleDbConnection) As String
        Dim sSQL As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sTemp As String
        sTemp = ""

        If iRtStruId > 0 Then
            Dim sRef As String
            Dim sDescr As String
            Dim sMachNum As String
            Dim sStrucTypeID As String

            sSQL = ""
            sRef = ""
            sDescr = ""
            sMachNum = ""
            sStrucTypeID = ""

            If sDtlOrTxt = "T" Then
                sSQL = "SELECT RtStruTxt.Ref As Ref, RtStruTxt.Descr as Descr, RtStruTxt.MachNum as MachNum, RtStruTxt.StruTypeID as StrucTypeID FROM RtStruTxt WHERE RtStruTxt.RtStruId = " & iRtStruId.ToString.Trim
            Else
                sSQL = "SELECT RtStruDtl.Ref As Ref, RtStruDtl.Descr as Descr, RtStruDtl.MachNum as MachNum, RtStruDtl.StruTypeID as StrucTypeID FROM RtStruDtl WHERE RtStruDtl.RtStruId = " & iRtStruId.ToString.Trim
            End If

            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                sRef = r(0).ToString.Trim()
                sDescr = r(1).ToString.Trim()
                sMachNum = r(2).ToString.Trim()
                If IsDBNull(r(3)) Then
                    sStrucTypeID = ""
                Else
                    sStrucTypeID = r(3).ToString.Trim()
                End If
            End While
            r.Close()
            ' With no matching row all fields stay "", so mode 2 returns ";" and modes 0 and 1
            ' return "". Any other iFunc value returns "".
            Select Case iFunc
                Case 0
                    sTemp = sRef
                Case 1
                    sTemp = sDescr
                Case 2
                    sTemp = sRef & ";" & sDescr
                Case 3
                    sTemp = sRef & ";" & sMachNum
                Case 4
                    ' A missing or zero type gives just "R1;" for Ref "R1", and sGcItemRef is not
                    ' called.
                    If sStrucTypeID = "" Or sStrucTypeID = "0" Then
                        sTemp = sRef & ";"
                    Else
                        sTemp = sRef & ";" & sGcItemRef(sStrucTypeID, cn)
                    End If
            End Select

        End If
        Return sTemp
    End Function

    ''' <summary>
    ''' Returns the RtStruId for Ref, MachNum and Dvn, or -1 when Ref or sDtlOrTxt is blank,
    ''' iMachNum is negative, or nothing matches. For the "T" table a positive iRsId adds an RsId
    ''' filter, while the RtStruDtl query ignores iRsId.
    ''' </summary>
    Public Function get_iRtStru(ByVal sDtlOrTxt As String, _
                                ByVal sRtStruRef As String, _
                                ByVal iMachNum As Integer, _
                                ByVal sDvn As String, _
                                ByVal iRsId As Integer, _
                                ByRef cn As System.Data.OleDb.OleDbConnection) As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim iID As Integer

        iID = -1


        If sRtStruRef.Trim <> "" And iMachNum >= 0 And sDtlOrTxt.Trim <> "" Then
            sSQL = ""
            If sDtlOrTxt = "T" Then
                If iRsId > 0 Then
                    sSQL = "SELECT RtStruTxt.RtStruId FROM RtStruTxt WHERE RtStruTxt.Ref = ? AND RtStruTxt.MachNum = " & iMachNum.ToString & " AND RtStruTxt.RsId = " & iRsId.ToString & " AND RtStruTxt.Dvn = ?"
                Else
                    sSQL = "SELECT RtStruTxt.RtStruId FROM RtStruTxt WHERE RtStruTxt.Ref = ? AND RtStruTxt.MachNum = " & iMachNum.ToString & " AND RtStruTxt.Dvn = ?"
                End If
            Else
                sSQL = "SELECT RtStruDtl.RtStruId FROM RtStruDtl WHERE RtStruDtl.Ref = ? AND RtStruDtl.MachNum = " & iMachNum.ToString & " AND RtStruDtl.Dvn = ?"
            End If
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            ' Ref and Dvn are the only placeholders in all three queries and appear in this order,
            ' so these bindings fit every branch.
            cmd.Parameters.AddWithValue("@Ref", sRtStruRef.ToString.Trim)
            cmd.Parameters.AddWithValue("@Dvn", If(sDvn, ""))
            r = cmd.ExecuteReader()
            While r.Read()
                iID = r(0)
            End While
            r.Close()
        End If
        Return iID
    End Function

    Public Function get_sScGraRefSz(ByVal iFunc As Integer, _
                                  ByVal iScGraId As Integer, _
                                  ByRef cn As System.Data.OleDb.OleDbConnection) As String
        ' 0 = Ref;Nos 
        ' 1 = Ref 
        ' 2 = Nos 
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim r As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim sTemp As String
        sTemp = ""

        ' Uses the same formatting as get_sScRefSz, applied to ScGra; for example, Ref "G1" and
        ' Nos 2 give "G1;2" in mode 0.
        If iScGraId > 0 Then
            sSQL = "SELECT ScGra.Ref, ScGra.Nos FROM ScGra WHERE ScGra.ScGraID = " & iScGraId.ToString
            cmd = New System.Data.OleDb.OleDbCommand(sSQL, cn)
            r = cmd.ExecuteReader()
            While r.Read()
                Select Case iFunc
                    Case 0
                        sTemp = r(0).ToString.Trim & ";" & r(1).ToString.Trim
                    Case 1
                        sTemp = r(0).ToString.Trim
                    Case 2
                        sTemp = r(1).ToString.Trim
                End Select
            End While
            r.Close()
        End If
        Return (sTemp)
    End Function

End Module
