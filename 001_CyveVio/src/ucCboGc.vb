' Loads one of twelve lookup queries, chosen by a function code, into a C1 combo list and shows a
' second column of the current row in the description box beside it. loadCboGc must run first: it
' stores the code in pub_nFunc, builds an OleDb query with ? placeholders, fills a DataSet table
' named after the query's alias, binds that table, picks the value and display columns and sets
' column captions through lngReturnTxt. On each row change the handler copies Descr (or Ref for
' code 8) into txtGcDescr and re-raises ucCboGc_RowChange to the host. The getters and layout code
' also read pub_nFunc, so code 8 swaps the roles of combo text and description.
Imports System.Data.OleDb
Imports C1.Win.C1List


Public Class ucCboGc
    ''' <summary>
    ''' Raised at the end of every cboGc row change, after txtGcDescr already holds the new row's
    ''' text, so handlers can read it.
    ''' </summary>
    Public Event ucCboGc_RowChange(ByVal sender As Object, ByVal e As EventArgs) '_RowChange
    ''' <summary>
    ''' Function code of the last loadCboGc call, read later by the row-change handler, the text
    ''' getters and the width swap.
    ''' </summary>
    Dim pub_nFunc As Integer
    ''' <summary>
    ''' iAct = 1 keeps only rows with Act = '1'. The meaning of sRef depends on nFunc: a parent Gc
    ''' Ref for 4, 8 and 9, a Ref prefix for 5, a numeric id for 10 and 11, and a quoted list for
    ''' 12. bEmpty = False selects the first row after loading.
    ''' </summary>
    Public Sub loadCboGc(ByVal nFunc As Integer, ByVal iAct As Integer, ByVal sRef As String, _
                         ByVal bOneItem As Boolean, ByVal bEmpty As Boolean, ByVal slblGc As String, _
                         ByVal sDvn As String, ByRef cn As OleDb.OleDbConnection, _
                         Optional ByVal sLng As String = "GBR")
        pub_nFunc = nFunc
        Dim sSQL As String = ""
        Dim sMasterAlias As String = ""
        Dim cmd As OleDbCommand
        Dim adp As OleDbDataAdapter
        Dim ds As DataSet
        Dim iRowCount As Integer
        Dim oParam As Object = Nothing 'Value for the ? placeholder
        Dim oParams As New List(Of Object) 'Values for a list of ? placeholders

        'sRef (can be on EITHER RefMaster or RefDetail)
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng 'LngRef GBR/NLD
        End If
        lblGc.Value = slblGc 'slblGc
        txtGcDescr.Value = "" 'Clear it
        Select Case nFunc
            'SELECT ON RefMaster
            Case 1 'Select Garmentchar
                sMasterAlias = "Gc"
                sSQL = "SELECT Gc.GcID as ID, Gc.Act as Act, Gc.Ref as Ref, Gc.Descr as Descr FROM Gc WHERE Gc.SaveRef = '1'" 'Only englische versie
                If iAct = 1 Then
                    sSQL = sSQL & " AND Gc.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY Gc.Ref"
            Case 2 'Select Garmentareas
                sMasterAlias = "GrmCmpArea"
                sSQL = "SELECT GrmCmpArea.GrmCmpAreaID as ID, GrmCmpArea.Act as Act, GrmCmpArea.Ref as Ref, GrmCmpArea.Descr as Descr FROM GrmCmpArea"
                If iAct = 1 Then
                    sSQL = sSQL & " WHERE GrmCmpArea.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY GrmCmpArea.Ref"
            Case 3 'Select Divisions
                sMasterAlias = "Dvn"
                sSQL = "SELECT Dvn.DvnID as ID, Dvn.Act as Act, Dvn.Ref as Ref, Dvn.Descr as Descr FROM Dvn"
                If iAct = 1 Then
                    sSQL = sSQL & " WHERE Dvn.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY Dvn.Ref"


                'SELECT ON RefDetail
            Case 4 'Select Garmentchar
                Dim iID As Integer = 0
                Dim iRet As Integer
                Dim sMK6Info As String = ""
                iRet = 0
                ' The iRet returned here picks which of the two queries below is built.
                iRefToIDLng("GC", sRef, iID, sMK6Info, iRet, cn)
                sMasterAlias = "GcItem"
                ' When iRet is 0 or less, Descr comes straight from GcItem. Otherwise Descr is
                ' taken from the Lng row whose Num matches GcItem.Lng in the current language. The
                ' LEFT JOIN keeps items that have no such row, and their Descr comes back Null.
                If iRet <= 0 Then 'It is the right LngRef in the table
                    sSQL = "SELECT GcItem.GcItemID as ID, GcItem.Act as Act, GcItem.Ref as Ref, GcItem.Descr as Descr FROM GcItem"
                    sSQL = sSQL & " WHERE GcItem.GcID = " & iID.ToString
                    If iAct = 1 Then
                        sSQL = sSQL & " AND GcItem.Act = '1'"
                    End If
                    sSQL = sSQL & " ORDER BY GcItem.Ref"
                Else
                    sSQL = "SELECT GcItem.GcItemID as ID, GcItem.Act as Act, GcItem.Ref as Ref, Lng.Txt as Descr FROM GcItem"
                    sSQL = sSQL & " LEFT JOIN Lng ON (Lng.Num = GcItem.Lng AND Lng.LngRef = ?)"
                    oParam = If(My.Settings.Lng, "")
                    sSQL = sSQL & " WHERE GcItem.GcID = " & iID.ToString
                    If iAct = 1 Then
                        sSQL = sSQL & " AND GcItem.Act = '1'"
                    End If
                    sSQL = sSQL & " ORDER BY GcItem.Ref"
                End If

            Case 5 'Select Garmentchar
                sMasterAlias = "Gc"
                sSQL = "SELECT Gc.GcID as ID, Gc.Act as Act, Gc.Ref as Ref, Gc.Descr as Descr FROM Gc WHERE Gc.SaveRef = '1'" 'Only englische versie
                sSQL = sSQL & " AND Gc.Ref LIKE ?"
                ' With sRef "AB" the pattern is "AB_%", where _ needs exactly one more character.
                ' So "AB1" and "AB12" match, but "AB" itself does not.
                oParam = sRef & "_%"
                If iAct = 1 Then
                    sSQL = sSQL & " AND Gc.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY Gc.Ref"
            Case 6 'Select Garmentchartype
                sMasterAlias = "GrmType"
                sSQL = "SELECT GrmType.GrmTypeID as ID, GrmType.Act as Act, GrmType.Ref as Ref, GrmType.Descr as Descr FROM GrmType "
                If iAct = 1 Then
                    sSQL = sSQL & " WHERE GrmType.Act = '1'"
                End If
                ' Adding zero makes the database order Ref as a number where it can, so "2" comes
                ' before "10".
                sSQL = sSQL & " ORDER BY (GrmType.Ref +0)"
            Case 7 'Select Fb
                sMasterAlias = "Fb"
                sSQL = "SELECT Fb.FbId as ID, Fb.Act as Act, Fb.Ref as Ref, Fb.Descr as Descr FROM Fb " & _
                      " WHERE Fb.Dvn = ?"
                ' A Nothing division becomes an empty string, so the query then matches only Fb
                ' rows whose Dvn is empty.
                oParam = If(sDvn, "")
                If iAct = 1 Then
                    sSQL = sSQL & " AND Fb.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY Fb.Ref"
            Case 8 'Select Garmentcharitems
                Dim iID As Integer = 0
                Dim sMK6Info As String = ""
                ' iRefToID leaves iID at -1 when no Gc has this Ref, so the query below then
                ' returns only GcItem rows with GcID -1.
                iRefToID("GC", sRef, iID, sMK6Info, cn)
                sMasterAlias = "GcItem"
                sSQL = "SELECT GcItem.GcItemID as ID, GcItem.Act as Act, GcItem.Ref as Ref, GcItem.Descr as Descr FROM GcItem"
                sSQL = sSQL & " WHERE GcItem.GcID = " & iID.ToString
                If iAct = 1 Then
                    sSQL = sSQL & " AND GcItem.Act = '1'"
                End If
                ' Code 8 orders by Descr because Descr is its display column below.
                sSQL = sSQL & " ORDER BY GcItem.Descr"
            Case 9 'Select Garmentcharitems
                Dim iID As Integer = 0
                Dim iRet As Integer = 0
                Dim sMK6Info As String = ""
                ' The iRet reported here is not read. Code 9 always shows the plain GcItem.Descr
                ' and orders by Mk6Info.
                iRefToIDLng("GC", sRef, iID, sMK6Info, iRet, cn)
                sMasterAlias = "GcItem"
                sSQL = "SELECT GcItem.GcItemID as ID, GcItem.Act as Act, GcItem.Ref as Ref, GcItem.Descr as Descr " & _
                       " FROM GcItem"
                sSQL = sSQL & " WHERE GcItem.GcID = " & iID.ToString
                If iAct = 1 Then
                    sSQL = sSQL & " AND GcItem.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY GcItem.Mk6Info"
            Case 10 'Select Str
                sMasterAlias = "Str"
                sSQL = "SELECT Str.StrId as ID, Str.Ref as Ref, Str.Descr as Descr FROM Str  WHERE Str.KsId = ?"
                ' CLng throws for a non-numeric sRef, and loadCboGc does not catch it. This query
                ' also has no Act column, so no rows are greyed out.
                oParam = CLng(sRef)
                sSQL = sSQL & " ORDER BY Str.Ref"
            Case 11 'Select Rs
                sMasterAlias = "Rs"
                sSQL = "SELECT Rs.RsId as ID, Rs.Ref as Ref, Rs.Descr as Descr FROM Rs  WHERE Rs.KsId = ?"
                oParam = CLng(sRef)
                sSQL = sSQL & " ORDER BY Rs.Ref"
                '<UITVOER GEDR>,<INBINDING GROTE OPLAGE>,<INBINDING GEDR>,<INBINDING GEW>,<INBINDING ONGEW>
            Case 12
                sMasterAlias = "Gc"
                Dim sPlaceholders As New List(Of String)
                ' Each list item gets its own ? placeholder and value. For example, sRef "'A','B'"
                ' gives IN (?,?) bound to A and B. An empty sRef still gives one item, so the
                ' query becomes IN (?) bound to "".
                For Each sItem As String In SplitInList(sRef)
                    sPlaceholders.Add("?")
                    oParams.Add(sItem)
                Next
                sSQL = "SELECT Gc.GcID as ID, Gc.Act as Act, Gc.Ref as Ref, Gc.Descr as Descr FROM Gc WHERE Gc.Ref IN (" & String.Join(",", sPlaceholders) & ")"
                If iAct = 1 Then
                    sSQL = sSQL & " AND Gc.Act = '1'"
                End If
                sSQL = sSQL & " ORDER BY Gc.Ref"
        End Select

        adp = New OleDbDataAdapter()
        cmd = New OleDbCommand(sSQL, cn)
        ' OleDb binds ? placeholders by position, not by name, so @p1.. are only labels and the
        ' Add order must follow the ? order. Each case fills either oParam or oParams, never both.
        If oParam IsNot Nothing Then
            cmd.Parameters.AddWithValue("@p1", oParam)
        End If
        For iParam As Integer = 0 To oParams.Count - 1
            cmd.Parameters.AddWithValue("@p" & (iParam + 1).ToString, oParams(iParam))
        Next
        adp.SelectCommand = cmd
        ds = New DataSet
        ' The table is named after sMasterAlias so that ds.Tables(sMasterAlias) below finds it.
        adp.Fill(ds, sMasterAlias)
        adp.Dispose()

        ' Unbinding and clearing the fields first stops columns from an earlier load, with a
        ' different query, from staying behind.
        cboGc.DataSource = Nothing
        cboGc.ClearFields()
        ' Row styling is switched back on only when an Act column exists. cboGc_FetchRowStyle
        ' reads that column, and codes 10 and 11 do not select it.
        cboGc.FetchRowStyles = False
        cboGc.DataSource = ds.Tables(sMasterAlias)

        '016 Value from table int ;Ref as from table RefMaster.
        '017 Value from table int ;Ref as from table RefDetail.
        Select Case nFunc
            ' Code 4 uses the Ref string as its value, so a row is selected by Ref through
            ' SetcboGC_SelectedValueByRef and read through GetcboGC_SelectedValueAsString.
            Case 4
                cboGc.ValueMember = "Ref"
                cboGc.DisplayMember = "Ref"
            Case 8
                cboGc.ValueMember = "ID"
                cboGc.DisplayMember = "Descr"
            Case Else
                cboGc.ValueMember = "ID"
                cboGc.DisplayMember = "Ref"
        End Select
        ' iRowCount is a column index here, not a row index.
        For iRowCount = 0 To cboGc.Columns.Count - 1
            Select Case cboGc.Columns(iRowCount).DataField
                Case "ID"
                    cboGc.Splits(0).DisplayColumns(iRowCount).Visible = False
                Case "Act"
                    cboGc.Splits(0).DisplayColumns(iRowCount).Visible = False
                    cboGc.FetchRowStyles = True
                Case "Ref"
                    cboGc.Columns(iRowCount).Caption = lngReturnTxt(My.Settings.Lng, 216, cn) 'Ref
                Case "Size"
                    cboGc.Columns(iRowCount).Caption = ""
                    cboGc.Splits(0).DisplayColumns(iRowCount).Style.HorizontalAlignment = AlignHorzEnum.Far
                    cboGc.Splits(0).DisplayColumns(iRowCount).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Far
                Case "UpdTime"
                    cboGc.Columns(iRowCount).Caption = lngReturnTxt(My.Settings.Lng, 226, cn) 'Update
                    cboGc.Splits(0).DisplayColumns(iRowCount).Style.HorizontalAlignment = AlignHorzEnum.Far
                    cboGc.Splits(0).DisplayColumns(iRowCount).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Far
                Case "Descr"
                    cboGc.Columns(iRowCount).Caption = lngReturnTxt(My.Settings.Lng, 213, cn) 'Descr
            End Select
            cboGc.Splits(0).DisplayColumns(iRowCount).AutoSize()
        Next
        ' Setting Bookmark to 0 makes the first row current, and the RowChange handler then fills
        ' txtGcDescr.
        If bEmpty = False Then
            cboGc.Bookmark = 0
        End If
        ' Code 8 gets a wide combo (521) and a narrow description (202). A later code-4 load swaps
        ' them back only when the combo is still exactly 521 wide. In both cases the description
        ' box sits 2 pixels right of the combo.
        If pub_nFunc = 8 Then
            txtGcDescr.Width = 202
            cboGc.Width = 521
            txtGcDescr.Left = cboGc.Location.X + cboGc.Width + 2
        ElseIf pub_nFunc = 4 And cboGc.Width = 521 Then
            txtGcDescr.Width = 521
            cboGc.Width = 202
            txtGcDescr.Left = cboGc.Location.X + cboGc.Width + 2
        End If
    End Sub
    ''' <summary>
    ''' Quotes group characters, and a doubled quote inside quotes stands for one quote. Commas
    ''' split items only outside quotes, and whitespace is dropped only outside quotes. For example,
    ''' "'A', 'B''C',D" gives A, B'C and D. Empty input gives one empty item, and a trailing comma
    ''' adds an empty last item.
    ''' </summary>
    Private Function SplitInList(ByVal sList As String) As List(Of String)
        'Splits a list like 'A','B' into its values
        Dim items As New List(Of String)
        Dim sb As New System.Text.StringBuilder
        Dim s As String = If(sList, "")
        Dim bQuoted As Boolean = False
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            If bQuoted Then
                If c = "'"c Then
                    If i + 1 < s.Length AndAlso s(i + 1) = "'"c Then
                        sb.Append("'"c)
                        i += 1
                    Else
                        bQuoted = False
                    End If
                Else
                    sb.Append(c)
                End If
            ElseIf c = "'"c Then
                bQuoted = True
            ElseIf c = ","c Then
                items.Add(sb.ToString)
                sb.Clear()
            ElseIf Not Char.IsWhiteSpace(c) Then
                sb.Append(c)
            End If
            i += 1
        End While
        items.Add(sb.ToString)
        Return items
    End Function
    ''' <summary>
    ''' Opens and at once closes the drop-down list.
    ''' </summary>
    Public Sub cboGc_ForceDropDownOpenClose()
        cboGc.DroppedDown = True
        cboGc.DroppedDown = False
    End Sub
    Public Sub cboGc_ForceDropDownOpen()
        cboGc.DroppedDown = True
    End Sub
    ''' <summary>
    ''' Rows whose Act cell reads 0 are painted light grey. An empty Act cell leaves the row's
    ''' default style.
    ''' </summary>
    Private Sub cboGc_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1List.FetchRowStyleEventArgs) Handles cboGc.FetchRowStyle
        Dim a As String = ""
        a = cboGc.Columns("Act").CellText(e.Row) '0/1
        If a = "" Then
        ElseIf cboGc.Columns("Act").CellText(e.Row) = 0 Then
            e.CellStyle.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Delete or Backspace clears the selection and the description but leaves any typed text.
    ''' </summary>
    Private Sub cboGc_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboGc.KeyUp
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            Call cboGc.ClearSelected()
            txtGcDescr.Value = ""
        End If
    End Sub
    ''' <summary>
    ''' Code 8 already displays Descr in the combo, so the box beside it shows Ref instead.
    ''' </summary>
    Private Sub cboGc_RowChange(ByVal sender As Object, ByVal e As EventArgs) Handles cboGc.RowChange
        If pub_nFunc = 8 Then
            Me.txtGcDescr.Value = cboGc.Columns("Ref").Value
        Else
            Me.txtGcDescr.Value = cboGc.Columns("Descr").Value
        End If
        RaiseEvent ucCboGc_RowChange(Me, e)
    End Sub
    ''' <summary>
    ''' Returns iID -1 and an empty sMK6Info when no row matches. If several Gc rows share the Ref,
    ''' the last one read wins. Any error shows a message box with the SQL and leaves those defaults
    ''' in place.
    ''' </summary>
    Public Sub iRefToID(ByVal sTable As String, ByVal sRef As String, ByRef iID As Integer, ByRef sMK6Info As String, _
                        ByRef cn As OleDb.OleDbConnection)
        '<013, 014>Reference does not exist on master file <table>.
        iID = -1 'Set not found
        sMK6Info = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim sSQL As String = ""

        Select Case sTable
            Case "GC"
                sSQL = "SELECT Gc.GcID, Gc.MK6Info FROM Gc WHERE Gc.Ref = ?"
        End Select
        Try
            cmd = New OleDbCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@p1", If(sRef, ""))
            rs = cmd.ExecuteReader
            If rs.HasRows Then
                While rs.Read
                    iID = rs.Item(0)
                    sMK6Info = rs.Item(1).ToString
                End While
            End If
        Catch ex As Exception
            MsgBox(Err.Description & vbNewLine & sSQL)
        End Try
        ' This runs after the Catch as well, because the Catch swallows the exception. The reader
        ' is therefore closed on both paths.
        If rs IsNot Nothing Then
            rs.Close()
        End If
    End Sub
    ''' <summary>
    ''' Only the description is resized: it takes what is left after the label, a 20-pixel gap and
    ''' the current combo. For example, 800 - 100 - 20 - 200 = 480.
    ''' </summary>
    Public Sub SetWidth_OnlyChangeDescr(ByVal iWidth As Integer)
        iWidth = iWidth - lblGc.Width - 20 - cboGc.Width
        txtGcDescr.Width = iWidth
    End Sub
    ''' <summary>
    ''' The width left after the label and a 20-pixel gap is halved between combo and description.
    ''' For example, 800 with a 100-wide label gives 680, so each gets 340 and the description
    ''' starts 3 pixels past the combo.
    ''' </summary>
    Public Sub SetWidth(ByVal iWidth As Integer)
        iWidth = iWidth - lblGc.Width - 20
        cboGc.Width = iWidth \ 2
        txtGcDescr.Width = iWidth \ 2
        txtGcDescr.Left = cboGc.Left + cboGc.Width + 3
    End Sub
    ''' <summary>
    ''' The drop-down gets the full iWidth before it is reduced. Only iWhichControl 1 changes the
    ''' layout: the combo gets iControlWidth and the description the rest.
    ''' </summary>
    Public Sub SetWidthFixed(ByVal iWidth As Integer, ByVal iControlWidth As Integer, ByVal iWhichControl As Integer)
        cboGc.DropDownWidth = iWidth
        iWidth = iWidth - lblGc.Width - 20
        Select Case iWhichControl
            Case 1
                cboGc.Width = iControlWidth
                txtGcDescr.Width = iWidth - iControlWidth
                txtGcDescr.Left = cboGc.Left + cboGc.Width + 3
        End Select

    End Sub
    Public Function getcboGC_Visible() As Boolean
        getcboGC_Visible = cboGc.Visible
    End Function
    Public Function getcboGC_Enabled() As Boolean
        getcboGC_Enabled = cboGc.Enabled
    End Function
    Public Sub SetcboGC_Enabled(ByVal bEnabled As Boolean)
        cboGc.Enabled = bEnabled
    End Sub
    Public Sub SetcboGC_Visible(ByVal bVisible As Boolean)
        cboGc.Visible = bVisible
        txtGcDescr.Visible = bVisible
        lblGc.Visible = bVisible
    End Sub
    ''' <summary>
    ''' Returns 0 when nothing is selected.
    ''' </summary>
    Public Function GetcboGC_SelectedValue() As Integer
        If IsNothing(cboGc.SelectedValue) = True Then
            GetcboGC_SelectedValue = 0
        Else
            GetcboGC_SelectedValue = cboGc.SelectedValue
        End If
    End Function
    ''' <summary>
    ''' Returns an empty string when nothing is selected or when the combo text is empty, even if a
    ''' value is still held.
    ''' </summary>
    Public Function GetcboGC_SelectedValueAsString() As String
        If IsNothing(cboGc.SelectedValue) = True Then
            GetcboGC_SelectedValueAsString = ""
        ElseIf cboGc.Text <> "" Then
            GetcboGC_SelectedValueAsString = cboGc.SelectedValue
        Else
            GetcboGC_SelectedValueAsString = ""
        End If
    End Function
    ''' <summary>
    ''' For code 8 the combo displays Descr, so the text meant here comes from the description box,
    ''' which holds Ref.
    ''' </summary>
    Public Function GetcboGC_Text() As String
        If pub_nFunc = 8 Then
            GetcboGC_Text = txtGcDescr.Value.ToString.TrimEnd
        Else
            GetcboGC_Text = cboGc.Text.ToString.TrimEnd
        End If
    End Function
    ''' <summary>
    ''' This mirrors GetcboGC_Text: for code 8 the description is read from the combo.
    ''' </summary>
    Public Function GettxtGcDescr_Value() As String
        If pub_nFunc = 8 Then
            GettxtGcDescr_Value = cboGc.Text.ToString.TrimEnd
        Else
            GettxtGcDescr_Value = txtGcDescr.Value.ToString.TrimEnd
        End If
    End Function
    Public Function GetcboGC_ListCount() As Integer
        GetcboGC_ListCount = cboGc.ListCount
    End Function
    ''' <summary>
    ''' Opens the list with the typed text and puts the caret after the first character with nothing
    ''' selected.
    ''' </summary>
    Public Sub cboGC_SetText(ByVal sTxt As String)
        cboGc.Text = sTxt
        cboGc.OpenCombo()
        cboGc.SelectionStart = 1
        cboGc.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' An id of 0 clears both the selection and the description. Any other value is matched against
    ''' the current value column.
    ''' </summary>
    Public Function SetcboGC_SelectedValue(ByVal iId As Object) As Integer
        If iId = 0 Then
            cboGc.ClearSelected()
            txtGcDescr.Value = ""
        Else
            cboGc.SelectedValue = iId
        End If
    End Function
    Public Sub SetcboGC_SelectedValueByRef(ByVal sRef As String)
        If sRef.Trim = "" Then
            cboGc.ClearSelected()
            txtGcDescr.Value = ""
        Else
            cboGc.SelectedValue = sRef
        End If
    End Sub
    ''' <summary>
    ''' Rows are scanned by moving the Bookmark, and column 0 (ID in every query) is compared as
    ''' text with iId. Column 2 of the matching row is then passed on. It holds Ref in every query
    ''' that also selects Act, and it is matched against the value column. If no row matches,
    ''' nothing is left selected.
    ''' </summary>
    Public Function SetcboGC_SelectedValueById(ByVal iId As Object) As Integer
        cboGc.ClearSelected()
        txtGcDescr.Value = ""
        Dim bFound As Boolean = False
        Dim iRow As Integer
        For iRow = 0 To cboGc.ListCount - 1
            cboGc.Bookmark = iRow
            If cboGc.Columns.Item(0).Value.ToString = iId.ToString Then
                Call SetcboGC_SelectedValueByRef(cboGc.Columns.Item(2).Value.ToString)
                bFound = True
                Exit For
            End If
        Next
        If bFound = False Then
            cboGc.ClearSelected()
            txtGcDescr.Value = ""
        End If

    End Function
    ''' <summary>
    ''' Returns -1 when the combo text is blank or reading the column fails. Otherwise it returns
    ''' column 0, which is ID in every query.
    ''' </summary>
    Public Function GetCboGC_ID() As Integer
        'ID-waarde opvragen van geselecteerd Gc RecordSet
        Try
            If Me.cboGc.Text.ToString.Trim = "" Then
                GetCboGC_ID = -1
            Else
                GetCboGC_ID = Me.cboGc.Columns(0).Value
            End If
        Catch ex As Exception
            GetCboGC_ID = -1
        End Try
    End Function
    Public Sub SetcboGC_MoveFirst()
        If cboGc.ListCount > 0 Then
            cboGc.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Stops at the last row instead of wrapping around.
    ''' </summary>
    Public Sub SetcboGC_MoveNext()
        If cboGc.SelectedIndex < cboGc.ListCount - 1 Then
            cboGc.SelectedIndex = cboGc.SelectedIndex + 1
        End If
    End Sub
    ''' <summary>
    ''' Unlike the Delete/Backspace handler, this also empties the combo text.
    ''' </summary>
    Public Sub cboGc_ClearSelected()
        cboGc.ClearSelected()
        cboGc.Text = ""
        txtGcDescr.Value = ""
    End Sub

End Class
