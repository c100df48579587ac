' Looks up stored defaults and fills lookup combos from an OLE DB database for form code.
' sGetDefault and iGetDefault pass a default key to iRefToID and, when it yields a positive group
' ID, read the GcItem rows of that group. sGetDefault returns an item Ref and iGetDefault an item
' ID, and each falls back to built-in values when nothing is found. dCwUnits converts a value
' between two unit bases, and two read-only properties read a garment type from ScKs and a
' semicolon-delimited scale list from GrmTypeScl. The load_cbo routines each run one query into a
' new DataSet and rebind a C1 combo or grid dropdown to it, and no routine here opens or closes
' the connection it is given.
Option Explicit On 

Imports System.Data.OleDb
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid


Partial Module basFrmTran


    '*******************************************************************
    '*******************************************************************

    '* COMBO 

    Function sGetDefault(ByVal sRef As String, ByRef cn As OleDbConnection) As String
        Dim iGcId As Integer
        Dim sItemRef As String
        Dim sGc As String
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        ' Reset before the lookup so that an unknown key, or a group with no items, leaves
        ' sItemRef empty and sends control to the built-in table below.
        iGcId = 0
        sGc = ""
        sItemRef = ""
        Call iRefToID("Gc", sRef, iGcId, sGc, cn)
        If iGcId > 0 Then
            Dim sSql As String = "SELECT GcItem.Ref FROM GcItem WHERE GcItem.GcID = " & _
                                 iGcId.ToString
            cm = New OleDbCommand(sSql, cn)
            dr = cm.ExecuteReader
            cm.Dispose()
            If dr.HasRows Then
                ' When the group has several items, each row overwrites the previous one, so the
                ' Ref of the last row read is the one kept. It is trimmed, so a Ref made only of
                ' spaces counts as empty and also triggers the fallback.
                While dr.Read
                    sItemRef = dr.Item(0).ToString.Trim
                End While
            End If
            dr.Close()
        End If

        ' Built-in defaults, used when the database gives no Ref or a blank one. A key not listed
        ' here returns an empty string. Keys such as DFLT_KS_WID_SUB also map to an empty string,
        ' so callers cannot tell a blank default from an unknown key.
        If sItemRef = "" Then
            Select Case sRef
                ' 2 anciennes valeurs défaut identiques à valeurs ajoutées  dans procédure rag
                Case "DFLT_AA_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_SC_SCLLNG"
                    sItemRef = "SYS_GBR"
                Case "DFLT_SC_UNIT"
                    sItemRef = "M"
                Case "DFLT_SC_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_SC_PRT_TYPE"
                    sItemRef = "SYS_SC"
                Case "DFLT_FB_CWNUM_UNIT"
                    sItemRef = "M"
                Case "DFLT_FB_CWNUM"
                    sItemRef = "10"
                Case "DFLT_FB_YNLEN_INDPRTUNIT"
                    sItemRef = "M"
                Case "DFLT_FB_YN_LEN_UNIT"
                    sItemRef = "M"
                Case "DFLT_FB_YN_LEN_N"
                    sItemRef = "100"

                Case "DFLT_FB_COU_PER_RND"
                    sItemRef = "1"
                Case "DFLT_FB_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_KS_CF"
                    sItemRef = "FC"
                Case "DFLT_KS_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_KS_SCLLNG"
                    sItemRef = "SYS_MK6"
                Case "DFLT_YN_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_TM_PRT_FONT"
                    sItemRef = "SYS_DEFAULT"
                Case "DFLT_FB_KSHDR_WPRE"
                    sItemRef = "W"
                Case "DFLT_FB_KSHDR_CPRE"
                    sItemRef = "C"
                Case "DFLT_FB_KSHDR_CW_PRTUNIT"
                    sItemRef = "M"
                Case "DFLT_FB_KSHDR_CWNUM" ' CwNum (CwUnits) (CwPrtDp) (CwIncShra)
                    sItemRef = "1"

                ' dans catal 1, le point ne faisait pas partie de la string de format
                Case "DFLT_FB_KSHDR_CW_PRTDP" ' CwNum (CwUnits) (CwPrtDp) (CwIncShra) premier élement de la obWwXxYy
                    sItemRef = "1"

                Case "DFLT_FB_KSHDR_CW_INCSHRA" ' CwNum (CwUnits) (CwPrtDp) (CwIncShra) 
                    sItemRef = "0"

                Case "DFLT_FB_KSHDR_STLENUNIT"
                    sItemRef = "M"

                Case "DFLT_FB_KSHDR_INCNONDL"
                    sItemRef = "Y"

                Case "DFLT_RT_STRUC_TYPE"
                    sItemRef = "D"

                Case "DFLT_RT_MECH_TYPE"
                    sItemRef = "0"

                Case "DFLT_RT_PRT_STYLE"
                    sItemRef = "STD"

                Case "DFLT_KS_REF_ALT"
                    sItemRef = "N"

                Case "DFLT_RT_REF_ALT"
                    sItemRef = "N"

                Case "DFLT_KR_INC_RAV_SLACK"
                    sItemRef = "Y"

                Case "DFLT_KS_WID_SUB"
                    sItemRef = ""

                Case "DFLT_KS_WID_SUB_WARN"
                    sItemRef = "N"

                Case "DFLT_FB_CW_VB"
                    sItemRef = "N"

                Case "DFLT_FB_CW_OFF_DYE"
                    sItemRef = "N"

                Case "DFLT_FB_CW_OFF_ALT"
                    sItemRef = "N"

                Case "DFLT_RD_RIB_DEPTH"
                    sItemRef = "N"

                Case "DFLT_RD_WT"
                    sItemRef = "N"

                Case "DFLT_RD_TIME"
                    sItemRef = "N"

                Case "DFLT_RD_DOUBLE"
                    sItemRef = "N"

                Case "DFLT_RD_PAN_NDL"
                    sItemRef = "N"

                Case "DFLT_RD_TYPE_TO_DESC"
                    sItemRef = "N"

                Case "DFLT_RD_YN_INFO_TAB"
                    sItemRef = "N"

                Case "DFLT_RD_TRIM_WIDTH"
                    sItemRef = "Y"

                Case "DFLT_RD_ATTACH"
                    sItemRef = "Y"

                Case "DFLT_RD_RIB_OR_TRIM"
                    sItemRef = "Y"

                Case "DFLT_SC_INC_TRIM_NUM"
                    sItemRef = "N"

                Case "DFLT_SC_TRIM_ALT_YN"
                    sItemRef = "N"

                Case "DFLT_SC_TRIM_SEARCH"
                    sItemRef = "N"

                Case "DFLT_FB_SH_OPT"
                    sItemRef = "R"

                Case "DFLT_AA_LNG"
                    sItemRef = "GBR"

                Case "DFLT_KC_S1_Q_FASH_BUA"
                    sItemRef = "Y"

                Case "DFLT_KC_W_DIF_UNIT"
                    sItemRef = "NN"

                Case "DFLT_KC_WRL_FASH_RATE"
                    sItemRef = "2"

                Case "DFLT_KC_PAN_Q_FACE_TRIM"
                    sItemRef = "N"

                Case "DFLT_KC_SZ_MK_POS_AA"
                    sItemRef = "N"

                Case "DFLT_KC_S1_Q_AHL_PCT"
                    sItemRef = "Y"

                Case "DFLT_KC_S1_Q_AHL_CM"
                    sItemRef = "N"

                Case "DFLT_KC_BD_Q_BOT_TO_UA"
                    sItemRef = "Y"

                Case "DFLT_KC_Q_WID_RND_UNIT"
                    sItemRef = "Y"

                ' Select Case stops at the first matching Case, so "0" here is the value
                ' DFLT_KC_SEAM receives.
                Case "DFLT_KC_SEAM"
                    sItemRef = "0"

                Case "DFLT_KC_Q_LENMOV2AHFASH"
                    sItemRef = "N"

                Case "DFLT_KC_BD_BOBH"
                    sItemRef = "0.8"

                Case "DFLT_KC_S1_SLCS"
                    sItemRef = "0.6"

                Case "DFLT_KC_S1_SLUS"
                    sItemRef = "2"

                Case "DFLT_KC_S1_FASH_WID"
                    sItemRef = "W N"

                Case "DFLT_KC_S1_FASH_NAR"
                    sItemRef = "N N"

                Case "DFLT_KC_AA_FASH_WID"
                    sItemRef = "W N"

                Case "DFLT_KC_AA_FASH_NAR"
                    sItemRef = "N N"

                Case "DFLT_KC_SEAM_GARM" 'NEW
                    sItemRef = ""

                Case "DFLT_KC_SEAM"
                    sItemRef = "0"

                Case "DFLT_KC_S1_SLUS_H_NO_FSH"
                    sItemRef = "2"

                Case "DFLT_KC_BD_FASH_BUA_NNWW"
                    sItemRef = "N N"

                Case "DFLT_KC_BD_FASH_BUA_NYWW"
                    sItemRef = "N N"

                Case "DFLT_KC_BD_FASH_NAR_AHYS"
                    sItemRef = "N N"

                Case "DFLT_KC_BD_FASH_N_AHYS_S"
                    sItemRef = "N N"

                Case "DFLT_KC_B1_FASH_N_BENT_S"
                    sItemRef = "N I"

                Case "DFLT_KC_S1_FASH_N_R_AU"
                    sItemRef = "N N"

                Case "DFLT_KC_BD_FASH_N_AHNS_I"
                    sItemRef = "N O"

                Case "DFLT_KC_BD_FASH_N_AHNS_H"
                    sItemRef = "N O"

                Case "DFLT_KC_BD_DSBK_D_FRWF"
                    sItemRef = "0.5"

                Case "DFLT_KC_BD_DROP_IN_FASH"
                    sItemRef = "N"

                Case "DFLT_KC_BD_I_SHLD_SLOPE"
                    sItemRef = "2.5"

                Case "DFLT_KC_BD_I_SLOPE_UNIT"
                    sItemRef = "D"

                Case "DFLT_KC_F1_W_ANG"
                    sItemRef = "4"

                Case "DFLT_KC_PK_H_ADJWID"
                    sItemRef = "2"

                Case "DFLT_KC_PK_H_ADJBOT"
                    sItemRef = "2"

                Case "DFLT_KC_PK_H_ADJTOP"
                    sItemRef = "2"

                Case "DFLT_KC_PK_MIN_COU"
                    sItemRef = "0"

                Case "DFLT_KC_POCK_MK_T"
                    sItemRef = "T"

                Case "DFLT_KC_POCK_MK_T_B"
                    sItemRef = "T"

                Case "DFLT_KS_MK_ENT_AS"
                    sItemRef = "S"

                Case "DFLT_KC_NK_NI_ADJ"
                    sItemRef = "0"

                Case "DFLT_KC_S1_SLFL_INC_SLCD"
                    sItemRef = "Y"

                Case "DFLT_KC_S1_WRL_INC_SLCD"
                    sItemRef = "Y"

                Case "DFLT_KC_UA_ACT_S_FASH"
                    sItemRef = "2"

                Case "DFLT_KC_UA_ACT_S_PO"
                    sItemRef = "2"

                Case "DFLT_KC_UA_FASH_NAR"
                    sItemRef = "N N"

                Case "DFLT_KS_NEW_SC_LAST"
                    sItemRef = "N"

                Case "DFLT_KS_NEW_SC_SAME"
                    sItemRef = "N"

                Case "DFLT_KS_BOX_FASH"
                    sItemRef = ""

                Case "DFLT_TF_SH_AUTO_COU"
                    sItemRef = "0"

            End Select
        End If

        Return sItemRef

    End Function

    ''' <summary>
    ''' Works like sGetDefault but returns the GcItemID instead of the Ref, as text. The result is
    ''' "-1" when nothing is found.
    ''' </summary>
    Function iGetDefault(ByVal sRef As String, ByRef cn As OleDbConnection) As String
        Dim iGcId As Integer
        Dim iItemId As String
        Dim sGc As String
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader

        iGcId = 0
        sGc = ""
        ' The -1 sentinel marks that no item was found, and the check after the query relies on
        ' it. iItemId is declared as a String, so -1 is stored as "-1", and that text is compared
        ' with the number -1 after the query.
        iItemId = -1
        Call iRefToID("Gc", sRef, iGcId, sGc, cn)
        If iGcId > 0 Then
            Dim sSql As String = "SELECT GcItem.GcItemID FROM GcItem WHERE GcItem.GcID = " & _
                                 iGcId.ToString
            cm = New OleDbCommand(sSql, cn)
            dr = cm.ExecuteReader
            If dr.HasRows Then
                ' As in sGetDefault, the ID of the last row read wins when the group has more than
                ' one item.
                While dr.Read
                    iItemId = Val(dr.Item(0))
                End While
            End If
            dr.Close()
        End If

        ' Only DFLT_SC_SCLLNG has a fallback. For it, the SYS_GBR item is looked up in the
        ' EXT_SC_SCLLNG group. For every other key the "-1" sentinel is returned unchanged.
        If iItemId = -1 Then
            Select Case sRef
                Case "DFLT_SC_SCLLNG"
                    ' Cas où scale défaut (sc/cp) identique à scale ajouté dans procédure rag
                    Call iRefToID("Gc", "EXT_SC_SCLLNG", iGcId, sGc, cn)
                    Dim sSql As String = "SELECT GcItem.GcItemID FROM GcItem WHERE GcItem.GcID = " & _
                                         iGcId.ToString & " AND GcItem.Ref = 'SYS_GBR'"
                    cm = New OleDbCommand(sSql, cn)
                    dr = cm.ExecuteReader
                    If dr.HasRows Then
                        While dr.Read
                            iItemId = Val(dr.Item(0))
                        End While
                    End If
                    dr.Close()

            End Select
        End If

        Return iItemId

    End Function

    ''' <summary>
    ''' Converts between a value scaled by iCwNum per 10 and a plain value, in centimetres or
    ''' inches. With bToSite true it multiplies. For example, dValue 5, iCwNum 10 and "I" give
    ''' 5*10*2.54/10 = 12.7. With bToSite false it divides, so 12.7 with the same arguments goes
    ''' back to 5. Results are rounded to 4 decimals.
    ''' </summary>
    Function dCwUnits(ByVal bToSite As Boolean, _
                      ByVal dValue As Double, _
                      ByVal sInchOrCm As String, _
                      ByVal iCwNum As Integer) As Object

        Dim dRes As Object
        Dim dMeas As Double

        dRes = 0
        ' Only the exact text "I" selects the 2.54 factor. Any other value, including "i" or an
        ' empty string, uses 1.
        If sInchOrCm = "I" Then
            dMeas = 2.54
        Else
            dMeas = 1
        End If

        If bToSite Then
            dRes = Math.Round(dValue * iCwNum * dMeas / 10, 4)
        Else
            ' The divisor is a Double, so iCwNum 0 does not throw. It gives positive or negative
            ' infinity, or NaN when dValue is also 0.
            dRes = Math.Round(dValue * 10 / (iCwNum * dMeas), 4)
        End If

        Return dRes
    End Function

    ''' <summary>
    ''' Returns the GrmTypeID of the ScKs row with the given ID and GrmCmp, or -1 when no row
    ''' matches.
    ''' </summary>
    ReadOnly Property iGrmTypeID(ByVal sGrmCmp As String, ByVal iId As Integer, ByVal cn As OleDbConnection) As Integer
        Get
            Dim cm As OleDbCommand
            Dim dr As OleDbDataReader
            Dim iGrmType As Integer
            iGrmType = -1


            ' The ID is an Integer placed directly into the SQL. GrmCmp is passed as a positional
            ' OLE DB parameter, which the "?" marker binds by position.
            Dim sSql As String = "SELECT ScKs.GrmTypeID FROM ScKs WHERE ScKS.ScKsID = " & iId.ToString & " AND ScKs.GrmCmp = ?"
            cm = New OleDbCommand(sSql, cn)
            cm.Parameters.AddWithValue("?", sGrmCmp)
            dr = cm.ExecuteReader
            If dr.HasRows Then
                While dr.Read
                    ' Only positive IDs are taken, so a row holding 0 or a negative value leaves
                    ' the -1 result.
                    If dr.Item(0) > 0 Then
                        iGrmType = dr.Item(0)
                    End If
                End While
            End If

            If iGrmType = -1 Then
            End If
            dr.Close()
            Return iGrmType
        End Get
    End Property

    ''' <summary>
    ''' Builds one string from all Scl values of GrmTypeScl rows that match both the garment type
    ''' and the print type.
    ''' </summary>
    ReadOnly Property sSclForScPrt(ByVal iGrmTypeID As Integer, ByVal iScPrtTypeID As Integer, ByVal cn As OleDbConnection) As Object
        Get
            Dim cm As OleDbCommand
            Dim dr As OleDbDataReader
            Dim ssclStr As Object
            ssclStr = ""

            Dim sSql As String = "SELECT GrmTypeScl.Scl FROM GrmTypeScl WHERE " & _
                "GrmTypeScl.GrmTypeID = " & iGrmTypeID.ToString & " AND GrmTypeScl.ScPrtTypeID = " & iScPrtTypeID.ToString
            cm = New OleDbCommand(sSql, cn)
            dr = cm.ExecuteReader
            ' Each value is added after a ";". For example, rows "A" and "B" give ";A;B" at the
            ' end of the loop. A row with an empty Scl still adds a ";", which makes the string
            ' non-empty.
            While dr.Read
                ssclStr = ssclStr + ";" + dr.Item(0).ToString.Trim
            End While

            ' "*" is returned when no row was found. Otherwise the string is wrapped, so ";A;B"
            ' becomes ";;A;B;" and every value sits between two semicolons.
            If ssclStr = "" Then
                ssclStr = "*"
            Else
                ssclStr = ";" + ssclStr + ";" '*** Terminer proprement la chaine ***
            End If
            dr.Close()
            Return ssclStr
        End Get
    End Property

    '****************************************************************
    ' Fill cboBrasaza as DropDown 

    Sub load_cboYn_GrdDropDown(ByRef cboYn As C1.Win.C1TrueDBGrid.C1TrueDBDropdown, _
                       ByVal sFunc As String, _
                       ByVal sDvnSec As String, _
                       ByVal iFrmWidth As Integer, _
                       ByRef cn As OleDbConnection)
        ' Same query and setup as load_cboYn, but for a True DBGrid dropdown. This dropdown
        ' exposes DisplayColumns directly instead of through Splits(0), and its ValueMember is the
        ' plain column name "Ref".
        Dim dtSet As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        ' The Yn list is limited to one division, which sDvn("YN", sDvnSec) supplies as the single
        ' positional parameter.
        sSQL = "SELECT Yn.Ref, Yn.YnID, Yn.Act, Yn.Descr" & _
               " FROM Yn" & _
               " WHERE Yn.Dvn = ?"
        ' Only sFunc "1" sorts by Ref. Any other value leaves the row order to the database.
        Select Case sFunc
            Case "1"
                sSQL = sSQL & " ORDER BY Yn.Ref"
        End Select
        da = New OleDbDataAdapter(sSQL, cn)
        da.SelectCommand.Parameters.AddWithValue("?", sDvn("YN", sDvnSec))
        da.Fill(dtSet, "Yn")
        da.Dispose()
        ' The DataSource is cleared and the fields are dropped before the new table is bound. The
        ' columns are then rebuilt from the new table, which is why the DisplayColumns lookups by
        ' name below can find Ref, YnId, Act and Descr.
        cboYn.DataSource = Nothing
        cboYn.ClearFields()
        cboYn.DataSource = dtSet.Tables("Yn")
        cboYn.ColumnHeaders = False
        cboYn.ValueMember = "Ref"
        ' The ID and Act columns stay in the bound table, but only Ref and Descr are shown in the
        ' list.
        cboYn.DisplayColumns("YnId").Visible = False
        cboYn.DisplayColumns("Act").Visible = False
        ' The dropdown stretches to 20 units short of the form's right edge. For example, a form
        ' width of 800 and a Left of 200 give 580.
        cboYn.DropdownWidth = iFrmWidth - cboYn.Left - 20
        cboYn.DisplayColumns("Ref").AutoSize()
        cboYn.DisplayColumns("Descr").AutoSize()

    End Sub
    '****************************************************************
    ' Fill cboBrasaza as DropDown 

    Sub load_cboYn(ByRef cboYn As C1.Win.C1List.C1Combo, _
                           ByVal sFunc As String, _
                           ByVal sDvnSec As String, _
                           ByVal iFrmWidth As Integer, _
                           ByRef cn As OleDbConnection)
        ' Fills a C1Combo with the Yn rows of one division. Ref is the selected value and Ref and
        ' Descr are the visible columns.
        Dim dtSet As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        sSQL = "SELECT Yn.Ref, Yn.YnID, Yn.Act, Yn.Descr" & _
               " FROM Yn" & _
               " WHERE Yn.Dvn = ?"
        Select Case sFunc
            Case "1"
                sSQL = sSQL & " ORDER BY Yn.Ref"
        End Select
        da = New OleDbDataAdapter(sSQL, cn)
        da.SelectCommand.Parameters.AddWithValue("?", sDvn("YN", sDvnSec))
        da.Fill(dtSet, "Yn")
        da.Dispose()
        cboYn.DataSource = Nothing
        cboYn.ClearFields()
        cboYn.DataSource = dtSet.Tables("Yn")
        cboYn.ColumnHeaders = False
        cboYn.ValueMember = "Yn.Ref"
        ' In C1Combo the display columns belong to split 0, so they are reached through Splits(0).
        cboYn.Splits(0).DisplayColumns("YnId").Visible = False
        cboYn.Splits(0).DisplayColumns("Act").Visible = False
        cboYn.DropDownWidth = iFrmWidth - cboYn.Left - 20
        cboYn.DropdownPosition = 3
        cboYn.Splits(0).DisplayColumns("Ref").AutoSize()
        cboYn.Splits(0).DisplayColumns("Descr").AutoSize()
        ' At most 20 rows show before the list scrolls.
        cboYn.MaxDropDownItems = 20

    End Sub

    '****************************************************************
    ' Fill cboBrasaza as DropDown 

    Sub load_cboFb(ByRef cboFb As C1.Win.C1List.C1Combo, _
                           ByVal sFunc As String, _
                           ByVal sDvnSec As String, _
                           ByVal iFrmWidth As Integer, _
                           ByRef cn As OleDbConnection)
        ' Same pattern as load_cboYn, applied to the Fb table. The division value comes from
        ' sDvn("FB", sDvnSec).
        Dim dtSet As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        sSQL = "SELECT Fb.Ref, Fb.FbID, Fb.Act, Fb.Descr" & _
               " FROM Fb" & _
               " WHERE Fb.Dvn = ?"
        Select Case sFunc
            Case "1"
                sSQL = sSQL & " ORDER BY Fb.Ref"
        End Select
        da = New OleDbDataAdapter(sSQL, cn)
        da.SelectCommand.Parameters.AddWithValue("?", sDvn("FB", sDvnSec))
        da.Fill(dtSet, "Fb")
        da.Dispose()
        cboFb.DataSource = Nothing
        cboFb.ClearFields()
        cboFb.DataSource = dtSet.Tables("Fb")
        cboFb.ColumnHeaders = False
        cboFb.ValueMember = "Fb.Ref"
        cboFb.Splits(0).DisplayColumns("FbId").Visible = False
        cboFb.Splits(0).DisplayColumns("Act").Visible = False
        cboFb.DropDownWidth = iFrmWidth - cboFb.Left - 20
        cboFb.DropdownPosition = 3
        cboFb.Splits(0).DisplayColumns("Ref").AutoSize()
        cboFb.Splits(0).DisplayColumns("Descr").AutoSize()
        cboFb.MaxDropDownItems = 20

    End Sub

    '****************************************************************
    ' Fill cboBrasaza as DropDown AllDvn and Mach

    Sub load_cboRtTxt_AllDvnAndMach(ByRef cboRtTxt As C1.Win.C1List.C1Combo, _
                        ByVal sFunc As String, _
                        ByVal iFrmWidth As Integer, _
                        ByRef cn As OleDbConnection)
        ' Unlike the other loaders, this one takes no division argument. It lists every RtStruTxt
        ' row whose GorL is 'G', from all divisions and machines.
        Dim dtSet As New DataSet
        Dim da As OleDbDataAdapter
        Dim sSQL As String

        ' MachNum is read but hidden below, so it stays available in the bound table without being
        ' displayed.
        sSQL = "SELECT RtStruTxt.RtStruID , RtStruTxt.Ref , RtStruTxt.Descr , RtStruTxt.Act, RtStruTxt.MachNum " & _
               " FROM RtStruTxt" & _
               " WHERE RtStruTxt.GorL = 'G'"
        Select Case sFunc
            Case "1"
                sSQL = sSQL & " ORDER BY RtStruTxt.Ref"
        End Select
        da = New OleDbDataAdapter(sSQL, cn)
        da.Fill(dtSet, "RtStruTxt")
        da.Dispose()
        cboRtTxt.DataSource = Nothing
        cboRtTxt.ClearFields()
        cboRtTxt.DataSource = dtSet.Tables("RtStruTxt")
        cboRtTxt.ColumnHeaders = False
        cboRtTxt.ValueMember = "RtStruTxt.Ref"
        cboRtTxt.Splits(0).DisplayColumns("RtStruID").Visible = False
        cboRtTxt.Splits(0).DisplayColumns("Act").Visible = False
        cboRtTxt.Splits(0).DisplayColumns("MachNum").Visible = False
        ' The width rule matches the other loaders. Unlike load_cboYn and load_cboFb,
        ' MaxDropDownItems is not set here, so the control's own setting applies.
        cboRtTxt.DropDownWidth = iFrmWidth - cboRtTxt.Left - 20
        cboRtTxt.DropdownPosition = 3
        cboRtTxt.Splits(0).DisplayColumns("Ref").AutoSize()
        cboRtTxt.Splits(0).DisplayColumns("Descr").AutoSize()
    End Sub

End Module
