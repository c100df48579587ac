''' <summary>
''' A user control that lists the history rows of one record, keyed by a group code and an ID, from
''' CmpHist joined to Usr in a read-only grid, and shows the selected row's description in a text
''' box. sHistLoad must be called with an open connection to localise the tooltips and captions,
''' bind the grid and set which buttons show. HistDelete removes the same rows using the same two
''' keys. Button clicks are passed to the host as events, and the single-print button first puts the
''' current description into Tag.
''' </summary>
Public Class ucHist

    Private Sub grdHist_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdHist.RowColChange

        ' The guard stops an index of -1 before any columns are bound; the last column is Descr
        ' because the SELECT lists it last.
        If grdHist.Columns.Count > 0 Then
            txtHistDescr.Value = grdHist.Columns.Item(grdHist.Columns.Count - 1).Value.ToString
        End If

    End Sub

    Public Sub HistDelete(ByVal sGrmCmp As String, ByVal iGrmCmpID As String, ByRef cn As OleDb.OleDbConnection)

        Dim sSql As String = ""
        ' OleDb binds the ? placeholders by position, so the parameters must be added in this
        ' order; their names are ignored.
        sSql = "DELETE FROM CmpHist WHERE CmpHist.GrmCmp = ?" & _
                " AND CmpHist.GrmCmpID = ?" & " "

        Dim cmd As New OleDb.OleDbCommand(sSql, cn)
        cmd.Parameters.AddWithValue("@GrmCmp", If(sGrmCmp, ""))
        cmd.Parameters.AddWithValue("@GrmCmpID", iGrmCmpID.ToString)
        Dim dr As OleDb.OleDbDataReader
        ' The reader is closed at once because an open reader blocks further commands on the same
        ' connection.
        dr = cmd.ExecuteReader()
        dr.Close()

    End Sub

    Public Function sHistLoad(ByVal sGrmCmp As String, ByVal iGrmCmpID As String, ByVal bCanSave As Boolean, ByVal bCanPrint As Boolean, ByRef cn As OleDb.OleDbConnection, Optional ByVal sLng As String = "GBR")

        'Localisation
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            ' A stored language is replaced only when none is set or a code other than "GBR" is
            ' passed. For example, with Lng "FRA" and sLng "GBR", the setting stays "FRA".
            My.Settings.Lng = sLng
        End If
        Me.C1SuperTooltip.SetToolTip(cmdHistNew, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "Add", cn))
        Me.C1SuperTooltip.SetToolTip(cmdHistPrint, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "PrintAll", cn))
        Me.C1SuperTooltip.SetToolTip(cmdPrintThis, basFrmTran.lngReturnTxtStrTag(My.Settings.Lng, "Print", cn))


        Dim da As OleDb.OleDbDataAdapter
        Dim cmd As OleDb.OleDbCommand
        Dim ds As DataSet
        Dim sSql As String = ""
        Dim sTable As String = "CmpHist"

        ' UpdTime is selected twice so one column can show the date and the other, formatted as
        ' Short Time below, the time.
        sSql = "SELECT CmpHist.UpdTime as UpdTimeDate, CmpHist.UpdTime as UpdTimeTime, Usr.Init as Init,CmpHist.PrevRef AS PrevRef, CmpHist.Descr as Descr FROM CmpHist "
        sSql = sSql & "INNER JOIN Usr ON (CmpHist.UsrID = Usr.UsrID) "
        sSql = sSql & "WHERE CmpHist.GrmCmp = ?" & _
                " AND CmpHist.GrmCmpID = ?" & " "

        sSql = sSql & "ORDER BY CmpHist.UpdTime"
        da = New OleDb.OleDbDataAdapter
        cmd = New OleDb.OleDbCommand(sSql, cn)
        cmd.Parameters.AddWithValue("@GrmCmp", If(sGrmCmp, ""))
        cmd.Parameters.AddWithValue("@GrmCmpID", iGrmCmpID.ToString)

        da.SelectCommand = cmd
        ' The mapping names the filled table CmpHist so that SetDataBinding can find it under
        ' sTable.
        da.TableMappings.Add("Table", sTable)
        ds = New DataSet()
        da.Fill(ds)
        da.Dispose()

        grdHist.SetDataBinding(ds, sTable)
        grdHist.Rebind(False)


        With grdHist
            For i As Integer = 0 To .Columns.Count - 1
                Select Case .Columns(i).DataField
                    Case "UpdTimeDate"
                        .Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 226, cn)
                    Case "UpdTimeTime"
                        .Columns(i).Caption = ""
                        .Columns(i).NumberFormat = "Short Time"
                    Case "Init"
                        .Columns(i).Caption = ""
                    Case "PrevRef"
                        .Columns(i).Caption = basFrmTran.lngReturnTxt(My.Settings.Lng, 320, cn)
                    Case "Descr"
                        ' Descr stays bound but is hidden here, because its text is shown in
                        ' txtHistDescr instead.
                        .Splits(0).DisplayColumns(i).Visible = False
                End Select
                .Splits(0).DisplayColumns(i).AutoSize()
                ' Locking each column keeps the grid read-only.
                .Splits(0).DisplayColumns(i).Locked = True
            Next
        End With


        cmdHistNew.Visible = bCanSave
        cmdHistPrint.Visible = bCanPrint
        cmdPrintThis.Visible = bCanPrint

        ' The returned title gains " * " when any rows exist, giving "History * " in that case.
        sHistLoad = "History"
        txtHistDescr.Value = ""
        If grdHist.RowCount > 0 Then
            sHistLoad = sHistLoad + " * "
            txtHistDescr.Value = grdHist(grdHist.Row, grdHist.Columns.Count - 1).ToString
        End If


    End Function


    Public Event ucHist_HistNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub cmdHistNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistNew.Click
        RaiseEvent ucHist_HistNew_Click(Me, e)
    End Sub

    Public Event ucHist_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub cmdHistPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistPrint.Click
        RaiseEvent ucHist_Print_Click(Me, e)
    End Sub

    Public Event ucHist_Print_Single_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub cmdPrintThis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintThis.Click

        ' Tag carries the current row's description for the handler of the event.
        Me.Tag = grdHist.Columns.Item(grdHist.Columns.Count - 1).Value.ToString
        RaiseEvent ucHist_Print_Single_Click(Me, e)

    End Sub

End Class
