' Converts between numeric record IDs and reference or description text for several tables,
' through a connection the caller must already have opened. Most methods build one SELECT, read
' every returned row so the last row's values win, and then close the reader. Text-to-ID lookups
' bind the reference and Dvn values as positional parameters and return -1 when nothing matches.
' ID-to-text functions return an empty string when nothing matches, while the Sub variants write
' the ID itself and "NOT FOUND" into their ByRef outputs. Gc and GcItem descriptions are replaced
' by lngReturnTxt text when their Lng column holds a positive ID, and the stripe helpers first
' resolve a missing Ks ID through get_iKsId.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Module basFrmTran

    ''' <summary>
    ''' Looks up the ScGra ID for a reference, Nos and Dvn, and returns -1 unless the trimmed
    ''' reference is non-blank and sNos is above zero.
    ''' </summary>
    Public Function get_iScGraId(ByVal sScGraRef As String, ByVal sNos As Integer, ByVal sDvn As String, ByRef cn As OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        ' -1 is the "not found" result, kept both when the precondition fails and when the query
        ' returns no row.
        get_iScGraId = -1
        If (sScGraRef.Trim <> "" And sNos > 0) Then
            ' OleDb placeholders are positional, so the two AddWithValue calls below must stay in
            ' the same order as the ? marks: Ref first, then Dvn. Nos is an Integer and is
            ' concatenated straight into the SQL.
            sSQL = "SELECT ScGra.ScGraId FROM ScGra WHERE ScGra.Ref = ?" & " AND ScGra.Nos = " & sNos.ToString & " AND ScGra.Dvn = ?"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("?", sScGraRef.ToString.Trim)
            ' A Nothing Dvn is sent as an empty string, so the query compares against "" rather
            ' than NULL.
            cmd.Parameters.AddWithValue("?", If(sDvn, ""))
            rs = cmd.ExecuteReader
            ' If several ScGra rows match, the loop keeps the ID from the last row read.
            Do While rs.Read
                get_iScGraId = rs.Item(0)
            Loop
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the trimmed GrmType.Ref for the ID, or "" when no row matches.
    ''' </summary>
    Public Function sGrmTypeRef(ByVal iGrmTypeId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGrmTypeRef = ""
        sSQL = "SELECT GrmType.Ref FROM GrmType WHERE GrmType.GrmTypeID = " & iGrmTypeId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGrmTypeRef = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function


    ''' <summary>
    ''' Returns GcItem.GcId as trimmed text, not as an integer, or "" when no row matches.
    ''' </summary>
    Public Function sGcItemGcId(ByVal iGcItemId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcItemGcId = ""
        sSQL = "SELECT GcItem.GcId FROM GcItem WHERE GcItem.GcItemID = " & iGcItemId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcItemGcId = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the trimmed GcItem.Ref for the ID, or "" when no row matches.
    ''' </summary>
    Public Function sGcItemRef(ByVal iGcItemId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcItemRef = ""
        sSQL = "SELECT GcItem.Ref FROM GcItem WHERE GcItem.GcItemID = " & iGcItemId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcItemRef = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the trimmed GcItem.MK6Info text for the ID, or "" when no row matches.
    ''' </summary>
    Public Function sGcItemMK6Info(ByVal iGcItemId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcItemMK6Info = ""
        sSQL = "SELECT GcItem.MK6Info FROM GcItem WHERE GcItem.GcItemID = " & iGcItemId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcItemMK6Info = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' iFunc chooses the output: 0 gives "Ref;Descr", 1 gives Ref only, 2 gives Descr only. For
    ''' example, Ref "A1" and Descr "Blue" with iFunc 0 yield "A1;Blue". Any other iFunc, an ID of
    ''' zero or less, or a missing row returns "".
    ''' </summary>
    Public Function get_sYnRefDescr(ByVal iFunc As Integer, ByVal iYnId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        get_sYnRefDescr = ""
        ' Non-positive IDs skip the database round trip entirely.
        If (iYnId > 0) Then
            sSQL = "SELECT Yn.Ref, Yn.Descr FROM Yn WHERE Yn.YnID = " & iYnId.ToString
            cmd = New OleDbCommand(sSQL, cn)
            rs = cmd.ExecuteReader
            Do While rs.Read
                Select Case iFunc
                    Case 0
                        get_sYnRefDescr = rs.Item(0).ToString.Trim & ";" & rs.Item(1).ToString.Trim
                    Case 1
                        get_sYnRefDescr = rs.Item(0).ToString.Trim
                    Case 2
                        get_sYnRefDescr = rs.Item(1).ToString.Trim
                End Select
            Loop
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Uses the same iFunc selector as get_sYnRefDescr, applied to the Fb table: 0 gives
    ''' "Ref;Descr", 1 gives Ref, 2 gives Descr, and anything else gives "".
    ''' </summary>
    Public Function get_sFbRefDescr(ByVal iFunc As Integer, ByVal iFbId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        get_sFbRefDescr = ""
        If (iFbId > 0) Then
            sSQL = "SELECT Fb.Ref, Fb.Descr FROM Fb WHERE Fb.FbID = " & iFbId.ToString
            cmd = New OleDbCommand(sSQL, cn)
            rs = cmd.ExecuteReader
            Do While rs.Read
                Select Case iFunc
                    Case 0
                        get_sFbRefDescr = rs.Item(0).ToString.Trim & ";" & rs.Item(1).ToString.Trim
                    Case 1
                        get_sFbRefDescr = rs.Item(0).ToString.Trim
                    Case 2
                        get_sFbRefDescr = rs.Item(1).ToString.Trim
                End Select
            Loop
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Reports whether at least one Str row belongs to the Ks. When no usable Ks ID is passed, the
    ''' ID is resolved from its reference, Nos and Dvn first.
    ''' </summary>
    Public Function get_bHasStripes(ByVal iKsID As Integer, ByVal sDvn As String, ByVal sKsRef As String, ByVal sNos As String, ByRef cn As OleDbConnection) As Boolean
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        get_bHasStripes = False
        ' Both 0 and -1 count as "no ID given". If get_iKsId also answers -1, the function returns
        ' False without querying Str.
        If (iKsID = 0 Or iKsID = -1) Then
            iKsID = get_iKsId(sKsRef, sNos, sDvn, cn)
            If (iKsID = -1) Then Exit Function
        End If
        sSQL = "SELECT Str.StrID FROM Str WHERE Str.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        ' HasRows only tests for the presence of a row, so no row is read.
        If rs.HasRows Then
            get_bHasStripes = True
        End If
        rs.Close()
    End Function


    ''' <summary>
    ''' Returns how many Str rows belong to the Ks, with one special case: when there is exactly one
    ''' row, the result is the negated StrID of that row instead of 1.
    ''' </summary>
    Public Function get_iStripesNumber(ByVal iKsID As Integer, ByVal sDvn As String, ByVal sKsRef As String, ByVal sNos As String, ByRef cn As OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        Dim iCount As Integer = 0
        Dim iFirstID As Integer = 0 'to check if there is only one stripe; if only one, to return negative of the ID of the Str record
        get_iStripesNumber = 0
        If (iKsID = 0 Or iKsID = -1) Then
            iKsID = CyveVio.get_iKsId(sKsRef, sNos, sDvn, cn)
            ' An unresolvable Ks yields 0, the same result as a Ks with no stripes.
            If (iKsID = -1) Then Exit Function
        End If
        sSQL = "SELECT Str.StrID FROM Str WHERE Str.KsId = " & iKsID.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                ' iFirstID uses 0 as its "not yet set" marker, so only the first row's StrID is
                ' captured.
                If (iFirstID = 0) Then iFirstID = rs.Item(0)
                iCount += 1
            Loop
        End If
        rs.Close()

        ' Worked cases: a single row with StrID 57 returns -57, rows 57 and 58 return 2, and no
        ' rows return 0. A negative result therefore means one stripe, whose ID is its absolute
        ' value.
        If (iCount = 1) Then iCount = iFirstID * -1

        get_iStripesNumber = iCount
    End Function

    ''' <summary>
    ''' Finds the Fb ID for a trimmed reference within a Dvn. It returns -1 for a blank reference or
    ''' when there is no match, and the last matching row wins.
    ''' </summary>
    Public Function get_iFbId(ByVal sFbRef As String, ByVal sDvn As String, ByRef cn As OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        get_iFbId = -1
        If (sFbRef.Trim <> "") Then
            ' Parameters are positional, so Ref must be added before Dvn, matching the order of
            ' the ? marks.
            sSQL = "SELECT Fb.FbId FROM Fb WHERE Fb.Ref = ?" & " AND Fb.Dvn = ?"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("?", sFbRef.ToString.Trim)
            cmd.Parameters.AddWithValue("?", If(sDvn, ""))
            rs = cmd.ExecuteReader
            Do While rs.Read
                get_iFbId = rs.Item(0)
            Loop
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Finds the Yn ID for a trimmed reference within a Dvn, with the same -1 and last-row rules as
    ''' get_iFbId.
    ''' </summary>
    Public Function get_iYnId(ByVal sYnRef As String, ByVal sDvn As String, ByRef cn As OleDbConnection) As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        get_iYnId = -1
        If (sYnRef.Trim <> "") Then
            ' Ref is bound before Dvn to match the order of the placeholders.
            sSQL = "SELECT Yn.YnId FROM Yn WHERE Yn.Ref = ?" & " AND Yn.Dvn = ?"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("?", sYnRef.ToString.Trim)
            cmd.Parameters.AddWithValue("?", If(sDvn, ""))
            rs = cmd.ExecuteReader
            Do While rs.Read
                get_iYnId = rs.Item(0)
            Loop
            rs.Close()
        End If
    End Function

    '    Case 0     REF
    '    Case 1     DESCR
    Public Function get_sDvnRef(ByVal iFunc As Integer, ByVal iDvnId As Integer, ByRef cn As OleDbConnection) As String
        ' Both columns are buffered into locals so the reader is closed before iFunc picks one of
        ' them. An iFunc other than 0 or 1, an ID of zero or less, or a missing row leaves the
        ' result as "".
        Dim sDvnRef As String
        Dim sDvnDescr As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sDvnRef = ""
        sDvnDescr = ""
        get_sDvnRef = ""
        If (iDvnId > 0) Then
            sSQL = "SELECT Dvn.Ref, Dvn.Descr FROM Dvn WHERE Dvn.DvnId = " & iDvnId.ToString
            cmd = New OleDbCommand(sSQL, cn)
            rs = cmd.ExecuteReader
            Do While rs.Read
                sDvnRef = rs.Item(0).ToString.Trim
                sDvnDescr = rs.Item(1).ToString.Trim
            Loop
            rs.Close()
            Select Case iFunc
                Case 0
                    get_sDvnRef = sDvnRef
                    Exit Function
                Case 1
                    get_sDvnRef = sDvnDescr
                    Exit Function
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns the GcItem description, swapped for the text that lngReturnTxt gives for
    ''' My.Settings.Lng when the row's Lng column holds a positive ID.
    ''' </summary>
    Public Function sGcItemDescr(ByVal iGcItemId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcItemDescr = ""
        Dim iLngId As Integer = 0
        sSQL = "SELECT GcItem.Descr, GcItem.Lng FROM GcItem WHERE GcItem.GcItemID = " & iGcItemId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcItemDescr = rs.Item(0).ToString.Trim
            ' A NULL Lng is skipped so iLngId stays 0 and the plain Descr is kept. Assigning
            ' DBNull to an Integer would fail.
            If Not IsDBNull(rs.Item(1)) Then
                iLngId = rs.Item(1)
            End If
        Loop
        ' The Lng value comes from the last row read. The lngReturnTxt call runs on the same
        ' connection before the reader is closed.
        If iLngId > 0 Then sGcItemDescr = lngReturnTxt(My.Settings.Lng, iLngId, cn)
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the trimmed Dvn.Ref for the ID, or "" when no row matches. Unlike get_sDvnRef, it
    ''' queries even for IDs of zero or less.
    ''' </summary>
    Public Function sDvnRef(ByVal iDvnId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sDvnRef = ""
        sSQL = "select Dvn.Ref from Dvn where Dvn.DvnID = " & iDvnId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sDvnRef = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the trimmed MK5ExpDir value stored on the Dvn row, or "" when no row matches.
    ''' </summary>
    Public Function sDvnMK5ExpDir(ByVal iDvnId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sDvnMK5ExpDir = ""
        sSQL = "SELECT Dvn.MK5ExpDir FROM Dvn WHERE Dvn.DvnID = " & iDvnId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sDvnMK5ExpDir = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function


    ''' <summary>
    ''' Returns the trimmed Gc.Ref for the ID, or "" when no row matches.
    ''' </summary>
    Public Function sGcRef(ByVal iGcId As Integer, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcRef = ""
        sSQL = "SELECT Gc.Ref FROM Gc WHERE Gc.GcID = " & iGcId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcRef = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' The reference is bound without trimming, so surrounding spaces must match the stored Gc.Ref
    ''' exactly. No match returns "".
    ''' </summary>
    Public Function sGcDescr(ByVal sGcRef As String, ByRef cn As OleDbConnection) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcDescr = ""
        sSQL = "SELECT Gc.Descr FROM Gc WHERE Gc.Ref = ?"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("?", sGcRef.ToString)
        rs = cmd.ExecuteReader
        Do While rs.Read
            sGcDescr = rs.Item(0).ToString.Trim
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' Fills the reference and description for a GcItem ID. When no row exists, the reference
    ''' becomes the ID as text and the description becomes "NOT FOUND", so the caller always
    ''' receives something to show.
    ''' </summary>
    Public Sub GcItemRefDescr(ByVal iGcItemId As Integer, ByRef sGcItemRef As String, ByRef sGcItemDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGcItemRef = ""
        sSQL = "SELECT GcItem.Ref, GcItem.Descr FROM GcItem WHERE GcItem.GcItemID = " & iGcItemId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sGcItemRef = rs.Item(0).ToString.Trim
                sGcItemDescr = rs.Item(1).ToString.Trim
            Loop
        Else
            sGcItemRef = iGcItemId.ToString
            sGcItemDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same output contract as GcItemRefDescr, applied to the Fb table: a missing row gives the ID
    ''' text and "NOT FOUND".
    ''' </summary>
    Public Sub FbItemRefDescr(ByVal iFbId As Integer, ByRef sFbRef As String, ByRef sFbDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sFbRef = ""
        sSQL = "SELECT Fb.Ref, Fb.Descr FROM Fb WHERE Fb.FbID = " & iFbId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sFbRef = rs.Item(0).ToString.Trim
                sFbDescr = rs.Item(1).ToString.Trim
            Loop
        Else
            sFbRef = iFbId.ToString
            sFbDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same output contract as GcItemRefDescr, applied to GrmType: a missing row gives the ID text
    ''' and "NOT FOUND".
    ''' </summary>
    Public Sub GrmTypeRefDescr(ByVal iGrmTypeId As Integer, ByRef sGrmTypeRef As String, ByRef sGrmTypeDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sGrmTypeRef = ""
        sSQL = "SELECT GrmType.Ref, GrmType.Descr FROM GrmType WHERE GrmType.GrmTypeID = " & iGrmTypeId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sGrmTypeRef = rs.Item(0).ToString.Trim
                sGrmTypeDescr = rs.Item(1).ToString.Trim
            Loop
        Else
            sGrmTypeRef = iGrmTypeId.ToString
            sGrmTypeDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Fills the user's Init and Name. A missing user gives the ID as text and "NOT FOUND".
    ''' </summary>
    Public Sub UsrItemRefDescr(ByVal iUsrId As Integer, ByRef sUsrInit As String, ByRef sUsrName As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sUsrInit = ""
        sSQL = "SELECT Usr.Init, Usr.Name FROM Usr WHERE Usr.UsrID = " & iUsrId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sUsrInit = rs.Item(0).ToString.Trim
                sUsrName = rs.Item(1).ToString.Trim
            Loop
        Else
            sUsrInit = iUsrId.ToString
            sUsrName = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Columns 1 and 2 of this SELECT are both Ks.Ref, so the description output receives the same
    ''' text as the reference. A missing row gives the ID text and "NOT FOUND".
    ''' </summary>
    Public Sub KsItemRefDescr(ByVal iKsId As Integer, ByRef sKsRef As String, ByRef sKsDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sKsRef = ""
        sSQL = "SELECT Ks.KsID, Ks.Ref, Ks.Ref FROM Ks WHERE " & " Ks.KsID = " & iKsId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sKsRef = rs.Item(1).ToString.Trim
                sKsDescr = rs.Item(2).ToString.Trim
            Loop
        Else
            sKsRef = iKsId.ToString
            sKsDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' As in KsItemRefDescr, both outputs are read from Sc.Ref, so the description equals the
    ''' reference. A missing row gives the ID text and "NOT FOUND".
    ''' </summary>
    Public Sub ScItemRefDescr(ByVal iScId As Integer, ByRef sScRef As String, ByRef sScDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        sScRef = ""
        sSQL = "SELECT Sc.ScID, Sc.Ref, Sc.Ref FROM Sc WHERE " & " Sc.ScID = " & iScId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sScRef = rs.Item(1).ToString.Trim
                sScDescr = rs.Item(2).ToString.Trim
            Loop
        Else
            sScRef = iScId.ToString
            sScDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Fills the Gc reference and description. For each row, a positive Lng replaces the
    ''' description with lngReturnTxt text in the configured language, and a NULL Lng keeps Descr.
    ''' </summary>
    Public Sub GcRefDescr(ByVal iGcId As Integer, ByRef sGcRef As String, ByRef sGcDescr As String, ByRef cn As OleDbConnection)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim sSQL As String
        Dim iIDTXT As Integer = 0
        sGcRef = ""
        sSQL = "SELECT Gc.Ref, Gc.Descr, Gc.Lng FROM Gc WHERE Gc.GcID = " & iGcId.ToString
        cmd = New OleDbCommand(sSQL, cn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            Do While rs.Read
                sGcRef = rs.Item(0).ToString.Trim
                sGcDescr = rs.Item(1).ToString.Trim
                If IsDBNull(rs.Item(2)) Then
                    iIDTXT = 0
                Else
                    iIDTXT = rs.Item(2)
                End If
                If iIDTXT > 0 Then sGcDescr = lngReturnTxt(My.Settings.Lng, iIDTXT, cn)
            Loop
        Else
            sGcRef = iGcId.ToString
            sGcDescr = "NOT FOUND"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Finds a GcItem ID by its reference inside one Gc. The Gc is taken from sGcRef when that is
    ''' non-empty, otherwise from iGcID. The result is 0, not -1, when nothing is found.
    ''' </summary>
    Public Function iGcItemID(ByVal sGcRef As String, ByVal iGcID As Integer, ByVal sGcItemRef As String, ByRef cn As OleDbConnection) As Integer
        Dim bFirst As Boolean = False
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim iFoundItemId As Integer = 0
        Dim sGcId As String = ""
        Dim sSQL As String
        ' A non-empty reference takes priority over iGcID. If the reference matches no Gc row,
        ' sGcId stays "" and the item query is skipped.
        If sGcRef <> "" Then
            sSQL = "SELECT Gc.GcID from Gc WHERE Gc.Ref = ?"
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("?", sGcRef)
            rs = cmd.ExecuteReader
            bFirst = True
            Do While rs.Read
                sGcId = rs.Item(0).ToString.Trim
            Loop
            rs.Close()
            bFirst = True
        Else
            sGcId = iGcID.ToString.Trim
        End If

        ' Example: an empty sGcRef with iGcID 0 gives sGcId "0", so no item query runs and the
        ' function returns 0.
        If sGcId <> "" And sGcId <> "0" Then
            ' sGcId is either text read from Gc.GcID or a formatted integer, and it is
            ' concatenated into the SQL. The item reference is bound as a parameter, with Nothing
            ' sent as "".
            sSQL = "SELECT GcItem.GcItemId FROM GcItem WHERE GcItem.Ref = ? AND GcItem.GcId = " & sGcId
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("?", If(sGcItemRef, ""))
            rs = cmd.ExecuteReader
            bFirst = True
            Do While rs.Read
                ' Under Option Strict Off, the trimmed text converts implicitly back to Integer.
                ' When several rows match, the last one wins.
                iFoundItemId = rs.Item(0).ToString.Trim
            Loop
            bFirst = True
        End If

        ' bFirst is set only on the paths that created cmd and rs, so cleanup touches them only
        ' when they were assigned.
        If bFirst = True Then
            cmd.Dispose()
            rs.Close()
        End If
        iGcItemID = iFoundItemId
    End Function

End Module
