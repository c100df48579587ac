' Provides a record navigator: a C1 list combo (cboMov) with first, previous, next and last
' buttons. movLoad fills the list in one of two ways. A string that starts with "KsFkProg#" is
' split into plain items. Any other string is run as an OleDb query, and the combo is bound to the
' resulting table, with column captions taken from basFrmTran translations. The control's Tag
' works as a pending-change message: while it is non-empty, each button click and each attempt to
' open the dropdown first asks a Yes/No question, and answering No cancels the move. Row changes
' raise ucMov_cboMov_RowChange with the selected ID only while the combo is visible, and the host
' must call enableMovButtons itself because nothing here calls it.
Imports System.Data.OleDb
Imports C1.Win.C1Input

Public Class ucMov
    ''' <summary>
    ''' Raised from cboMov_RowChange, with iID set to the combo's SelectedValue (the ID column in
    ''' bound mode).
    ''' </summary>
    Public Event ucMov_cboMov_RowChange(ByVal Sender As Object, ByVal e As System.EventArgs, ByVal iID As Integer)
    ''' <summary>
    ''' Translated text 323, loaded by movLoad and used as the title of every confirmation box, so
    ''' it has no value until movLoad has run.
    ''' </summary>
    Private sTxt_323_Load_New_Item As String

    Public Sub movLoad(ByRef cn As OleDbConnection, ByVal sTable As String, ByVal sSql As String, Optional ByVal sLng As String = "GBR")

        ' Clearing Tag drops any pending message, so navigating right after a reload does not
        ' prompt.
        Me.Tag = ""
        ' The stored language changes only when none is set or the caller passes something other
        ' than the default. For example, stored "DEU" with sLng "GBR" stays "DEU", while sLng
        ' "FRA" replaces it.
        If My.Settings.Lng = "" Or sLng <> "GBR" Then My.Settings.Lng = sLng

        C1SuperTooltip.SetToolTip(cmdMovFirst, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "First", cn))
        C1SuperTooltip.SetToolTip(cmdMovPrev, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "Previous", cn))
        C1SuperTooltip.SetToolTip(cmdMovNext, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "Next", cn))
        C1SuperTooltip.SetToolTip(cmdMovLast, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "Last", cn))

        sTxt_323_Load_New_Item = basFrmTran.lngReturnTxt(My.Settings.Lng, 323, cn)

        ' Literal-list mode: no query is run, and the rest of the string supplies the items.
        If sSql.StartsWith("KsFkProg#") Then
            Dim a() As String
            Dim i As Integer

            cboMov.DataMode = C1.Win.C1List.DataModeEnum.AddItem
            cboMov.ClearItems()

            ' Element 0 is the "KsFkProg" prefix, so the loop starts at 1. For example,
            ' "KsFkProg#A#B" adds "A" and "B".
            a = Split(sSql, "#")
            For i = 1 To UBound(a)
                cboMov.AddItem(a(i))
            Next

            cboMov.Splits(0).DisplayColumns(0).Visible = False
            cboMov.Columns(0).Caption = "FloKnit " & basFrmTran.lngReturnTxt(My.Settings.Lng, 216, cn)
            cboMov.Splits(0).DisplayColumns(0).AutoSize()
        Else
            Dim i As Integer
            Dim myDataAdapter As OleDbDataAdapter
            Dim myDataSet As DataSet
            Dim myCommand As OleDbCommand
            Dim sColName As String
            ' Normal mode is needed for DataSource binding, because the literal branch leaves the
            ' combo in AddItem mode.
            cboMov.DataMode = C1.Win.C1List.DataModeEnum.Normal
            myDataAdapter = New OleDbDataAdapter
            myCommand = New OleDbCommand(sSql, cn)

            myDataAdapter.SelectCommand = myCommand
            myDataSet = New DataSet
            ' Fill opens a closed connection itself and closes it again afterwards. The table is
            ' filled under the name sTable, which is also used to pick it back out.
            myDataAdapter.Fill(myDataSet, sTable)
            myDataAdapter.Dispose()

            ' Unbinding and clearing fields before rebinding makes the columns come only from the
            ' new table and not from a previous load.
            cboMov.DataSource = Nothing
            cboMov.ClearFields()
            ' Row styling stays off unless an ACT column turns up below. The FetchRowStyle handler
            ' reads the "Act" column, so it must only run when that column exists.
            cboMov.FetchRowStyles = False
            cboMov.DataSource = myDataSet.Tables(sTable)

            ' The query must return ID and Ref columns, since selection values and display text
            ' depend on them.
            cboMov.ValueMember = "ID"
            cboMov.DisplayMember = "Ref"
            With cboMov
                For i = 0 To cboMov.Columns.Count - 1
                    ' DataField is upper-cased, so column names match regardless of case.
                    sColName = cboMov.Columns(i).DataField.ToString.ToUpper()

                    If sColName = "ID" Then
                        cboMov.Splits(0).DisplayColumns(i).Visible = False
                    ElseIf sColName = "ACT" Then
                        .Splits(0).DisplayColumns(i).Visible = False
                        .FetchRowStyles = True
                    ElseIf sColName = "REF" OrElse sColName = "RTSTRUDTLREF" Then
                        ' Only the Usr table uses text 1 for its reference caption; every other
                        ' table uses text 216.
                        Select Case sTable
                            Case "Usr"
                                cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 1, cn)
                            Case Else
                                cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 216, cn)
                        End Select
                    ElseIf sColName = "SIZE" Then
                        cboMov.Columns(i).Caption = ""
                        cboMov.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                        cboMov.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                    ElseIf sColName = "UPDTIME" Then
                        cboMov.Splits(0).DisplayColumns(i).Visible = False
                    ElseIf sColName = "DESCR" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 213, cn)
                    ElseIf sColName = "PIN" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 227, cn)
                        cboMov.Columns(i).ValueItems.Presentation = C1.Win.C1List.PresentationEnum.CheckBox
                        cboMov.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                        cboMov.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                    ElseIf sColName = "YARNREF" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 29, cn)
                    ElseIf sColName = "RIBTYPEDESCR" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 76, cn)
                    ElseIf sColName = "RTSTRUDTLDESCR" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 213, cn)
                    ElseIf sColName = "DOUBLEC" Then
                        cboMov.Columns(i).Caption = "C"
                        cboMov.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                        cboMov.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                    ElseIf sColName = "DOUBLET" Then
                        cboMov.Columns(i).Caption = "T"
                        cboMov.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                        cboMov.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                    ElseIf sColName = "RIBDEPTH" Then
                        cboMov.Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 215, cn)
                        cboMov.Splits(0).DisplayColumns(i).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                        cboMov.Splits(0).DisplayColumns(i).HeadingStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Far
                    End If
                    ' Each column is resized after its caption or alignment has been set, so the
                    ' width fits the final header.
                    cboMov.Splits(0).DisplayColumns(i).AutoSize()
                Next
            End With
        End If
    End Sub

    Private Sub cmdMovFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMovFirst.Click
        ' A non-empty Tag means unsaved work. Answering No leaves the current row selected.
        If Me.Tag <> "" Then
            If MsgBox(Me.Tag, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, sTxt_323_Load_New_Item) = MsgBoxResult.No Then Exit Sub
        End If
        cboMov.SelectedIndex = 0
    End Sub

    Private Sub cmdMovPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMovPrev.Click
        If Me.Tag <> "" Then
            If MsgBox(Me.Tag, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, sTxt_323_Load_New_Item) = MsgBoxResult.No Then Exit Sub
        End If
        ' Prevents moving before the first row.
        If cboMov.SelectedIndex > 0 Then
            cboMov.SelectedIndex = cboMov.SelectedIndex - 1
        End If
    End Sub

    Private Sub cmdMovNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMovNext.Click
        If Me.Tag <> "" Then
            If MsgBox(Me.Tag, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, sTxt_323_Load_New_Item) = MsgBoxResult.No Then Exit Sub
        End If
        ' Prevents moving past the last row.
        If cboMov.SelectedIndex < cboMov.ListCount - 1 Then
            cboMov.SelectedIndex = cboMov.SelectedIndex + 1
        End If
    End Sub

    Private Sub cmdMovLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMovLast.Click
        If Me.Tag <> "" Then
            If MsgBox(Me.Tag, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, sTxt_323_Load_New_Item) = MsgBoxResult.No Then Exit Sub
        End If
        ' ListCount - 1 is the index of the last row.
        cboMov.SelectedIndex = cboMov.ListCount - 1
    End Sub

    Public Sub enableMovButtons()
        ' Works from the current position. With one row, all buttons are off. At index 0, only
        ' Next and Last are on. At the last index, only First and Prev are on. For example, with 5
        ' rows at index 4, First and Prev are enabled.
        If cboMov.ListCount = 1 Then
            cmdMovNext.Enabled = False
            cmdMovLast.Enabled = False
            cmdMovFirst.Enabled = False
            cmdMovPrev.Enabled = False
        ElseIf cboMov.SelectedIndex = 0 Then
            cmdMovNext.Enabled = True
            cmdMovLast.Enabled = True
            cmdMovFirst.Enabled = False
            cmdMovPrev.Enabled = False
        ElseIf cboMov.SelectedIndex = cboMov.ListCount - 1 Then
            cmdMovNext.Enabled = False
            cmdMovLast.Enabled = False
            cmdMovFirst.Enabled = True
            cmdMovPrev.Enabled = True
        Else
            cmdMovNext.Enabled = True
            cmdMovLast.Enabled = True
            cmdMovFirst.Enabled = True
            cmdMovPrev.Enabled = True
        End If
    End Sub
    Public Sub SetAllVisiable(ByVal bVisible As Boolean)
        cmdMovFirst.Visible = bVisible
        cmdMovLast.Visible = bVisible
        cmdMovNext.Visible = bVisible
        cmdMovPrev.Visible = bVisible
        cboMov.Visible = bVisible
    End Sub
    ''' <summary>
    ''' The selection is made before the controls are made visible again. While cboMov is hidden, a
    ''' row change from this assignment does not raise ucMov_cboMov_RowChange.
    ''' </summary>
    Public Sub SetSelectedValue(ByVal iId As Integer)
        cboMov.SelectedValue = iId
        SetAllVisiable(True)
    End Sub

    Private Sub cboMov_BeforeOpen(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboMov.BeforeOpen
        If Me.Tag <> "" Then
            ' Cancelling stops the dropdown from opening, so the user cannot choose another row
            ' while the Tag message is unanswered.
            If MsgBox(Me.Tag, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, sTxt_323_Load_New_Item) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub cboMov_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1List.FetchRowStyleEventArgs) Handles cboMov.FetchRowStyle
        ' Runs only when movLoad found an ACT column and enabled FetchRowStyles. Rows whose Act
        ' text compares equal to 0 are shaded grey.
        If cboMov.Columns.Item("Act").CellText(e.Row) = 0 Then
            e.CellStyle.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub cboMov_RowChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMov.RowChange
        ' Hidden-state changes, such as loading or SetSelectedValue while hidden, are not passed
        ' on to the host.
        If cboMov.Visible Then RaiseEvent ucMov_cboMov_RowChange(Me, e, cboMov.SelectedValue)
    End Sub

    ''' <summary>
    ''' Returns the combo's current display text typed as Object, which is the Ref value in bound
    ''' mode.
    ''' </summary>
    Function get_cboMov_Text() As Object
        Dim sTxt As Object = cboMov.Text
        Return sTxt
    End Function
End Class
