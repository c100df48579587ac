Imports CyveVio
Imports C1.Win.C1TrueDBGrid

''' <summary>
''' What the tests share: a database that basDb.cnOpenDb creates from the shipped schema in a temp
''' folder, the main window on it, SQL run through the program's connection, and answers to the
''' modal windows a job opens.
''' </summary>
Friend Module StartDb
    ''' <summary>Three size charts; CARDIGAN's division is inactive.</summary>
    Friend Const co_sCharts As String = "INSERT INTO Dvn (Ref, Descr, Act) VALUES ('OLD', 'Old division', '0'); " & _
        "INSERT INTO Sc (Dvn, GrmCmp, Ref, Nos) VALUES ('MAIN', 'SC', 'JUMPER', 3), ('OLD', 'SC', 'CARDIGAN', 4), ('MAIN', 'SC', 'VEST', 2)"

    ''' <summary>The temp folder that holds the current test's database.</summary>
    Friend sDir As String

    ''' <summary>Creates the database in a new temp folder and runs sSql on it; returns the open connection.</summary>
    Friend Function OpenDb(Optional ByVal sSql As String = "") As Object
        sDir = IO.Path.Combine(IO.Path.GetTempPath(), "CyveVioTest" & Guid.NewGuid.ToString("N"))
        CyveVio.My.MySettings.Default.DbPath = IO.Path.Combine(sDir, "CyveVio.db")
        CyveVio.My.MySettings.Default.Lng = "GBR"
        Dim cn As Object = basDb.cnOpenDb()
        ' Mono's file dialog opens on the desktop and stops on a message when that folder is missing.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", sDir)
        If sSql <> "" Then Exec(cn, sSql)
        Return cn
    End Function

    ''' <summary>Creates the database in a new temp folder, runs sSql on it, and shows the main window.</summary>
    Friend Function ShowMain(Optional ByVal sSql As String = "") As frmMain
        OpenDb(sSql).Close()
        Return NewMain()
    End Function

    ''' <summary>A new main window on the database, shown.</summary>
    Friend Function NewMain() As frmMain
        NewMain = New frmMain
        NewMain.Show()
        Application.DoEvents()
    End Function

    ''' <summary>Brings the main window's tab that holds uc to the front.</summary>
    Friend Function OnTab(Of T As Control)(ByVal uc As T) As T
        CType(uc.Parent.Parent, TabControl).SelectedTab = CType(uc.Parent, TabPage)
        Application.DoEvents()
        Return uc
    End Function

    Friend Sub Done(ByVal frm As Form)
        If frm IsNot Nothing Then frm.Close()
        If sDir <> "" AndAlso IO.Directory.Exists(sDir) Then IO.Directory.Delete(sDir, True)
        sDir = ""
    End Sub

    ''' <summary>Runs sSql with aValues for its "?"; returns the first field read, or Nothing.</summary>
    Friend Function Exec(ByVal cn As Object, ByVal sSql As String, ByVal ParamArray aValues() As Object) As Object
        Dim cmd As Object = Activator.CreateInstance(GetType(basDb).Assembly.GetType("System.Data.OleDb.OleDbCommand"), sSql, cn)
        For Each oValue As Object In aValues
            cmd.Parameters.AddWithValue("?", oValue)
        Next
        Dim dr As Object = cmd.ExecuteReader()
        Exec = If(dr.Read(), dr(0), Nothing)
        dr.Close()
    End Function

    ''' <summary>A control and the controls inside it, at any depth.</summary>
    Friend Function AllControls(ByVal ctl As Control) As List(Of Control)
        Dim lst As New List(Of Control) From {ctl}
        For Each c As Control In ctl.Controls
            lst.AddRange(AllControls(c))
        Next
        Return lst
    End Function

    ''' <summary>The back colour the combo paints row iRow with in its open list.</summary>
    Friend Function RowColor(ByVal cbo As C1.Win.C1List.C1Combo, ByVal iRow As Integer) As Color
        Using bmp As New Bitmap(60, 16), g As Graphics = Graphics.FromImage(bmp)
            GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbo, _
                New Object() {New DrawItemEventArgs(g, cbo.Font, New Rectangle(0, 0, 60, 16), iRow, DrawItemState.None)})
            Return bmp.GetPixel(58, 1)
        End Using
    End Function

    ''' <summary>Runs doIt, answering each message box it shows with a button as a user would; returns their titles.</summary>
    Friend Function Answered(ByVal answer As DialogResult, ByVal doIt As Action) As List(Of String)
        Dim shown As New Dictionary(Of Form, String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                       shown(f) = f.Text
                                       f.DialogResult = answer
                                   Next
                               End Sub
            t.Start()
            doIt()
        End Using
        Return shown.Values.ToList
    End Function

    ''' <summary>Answers the next message box with a button, as a user would; returns its title.</summary>
    Friend Function AnswerMsgBox(ByVal answer As DialogResult, ByVal doIt As Action) As String
        Return Answered(answer, doIt).LastOrDefault
    End Function

    ''' <summary>
    ''' Runs act; the modal window it opens (MsgBox, InputBox, a file or print dialog) gets sText in its
    ''' text fields (unless Nothing) and is left by its button sButton, a second after it opened (a file
    ''' dialog clicked while it still lists its folder hangs under Mono). sButton "Yes|OK" leaves two
    ''' windows in turn. Returns the last window's title, "" when none opened.
    ''' </summary>
    Friend Function sAnswer(ByVal sButton As String, ByVal sText As String, ByVal act As Action) As String
        Dim sTitle As String = ""
        Dim qButtons As New Queue(Of String)(sButton.Split("|"c))
        Dim tmr As New Timer With {.Interval = 1000}
        AddHandler tmr.Tick,
            Sub()
                Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                If frm Is Nothing Then Return
                sButton = qButtons.Dequeue
                If qButtons.Count = 0 Then tmr.Stop()
                sTitle = frm.Text
                Dim lst As List(Of Control) = AllControls(frm)
                If sText IsNot Nothing Then lst.Where(Function(c) c.GetType Is GetType(TextBox) Or c.GetType Is GetType(ComboBox)).ToList.ForEach(Sub(c) c.Text = sText)
                lst.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
            End Sub
        tmr.Start()
        Try
            act()
        Finally
            tmr.Dispose()
        End Try
        Return sTitle
    End Function
End Module

''' <summary>
''' A database made by StartDb.OpenDb, rows put in through the program's own connection, and a form
''' to show controls on; the user-control tests build on it.
''' </summary>
Public MustInherit Class UcDbFixture
    Protected cn As Object
    Protected frmHost As Form

    <SetUp>
    Public Sub OpenDb()
        cn = StartDb.OpenDb()
        frmHost = New Form With {.Size = New Size(1000, 700)}
    End Sub

    <TearDown>
    Public Sub CloseDb()
        frmHost.Dispose()
        cn.Close()
        StartDb.Done(Nothing)
    End Sub

    ''' <summary>Runs sSql with aValues for its "?"; returns the first field read, or Nothing.</summary>
    Protected Function oSql(ByVal sSql As String, ByVal ParamArray aValues() As Object) As Object
        Return StartDb.Exec(cn, sSql, aValues)
    End Function

    Protected Function Shown(Of T As Control)(ByVal uc As T) As T
        frmHost.Controls.Add(uc)
        frmHost.Show()
        Application.DoEvents()
        Return uc
    End Function

    ''' <summary>The main window, started on the one chart sRef it finds.</summary>
    Protected Function frmStarted(ByVal sRef As String) As frmMain
        oSql("INSERT INTO Sc (Dvn, GrmCmp, Ref, Unit) VALUES ('MAIN', 'SC', ?, 'M')", sRef)
        cn.Close()
        Dim frm As frmMain = StartDb.NewMain()
        cn = frm.cn
        Return frm
    End Function
End Class

''' <summary>The user at a grid of the stand-in: a click on a cell, a pick from a column's dropdown, typing into a cell.</summary>
Friend Module GrdUser
    Private ReadOnly wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private ReadOnly dialogKey As Reflection.MethodInfo = GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Friend Function Cells(ByVal g As C1TrueDBGrid, ByVal iCol As Integer) As String()
        Return Enumerable.Range(0, g.RowCount).Select(Function(i) g(i, iCol).ToString).ToArray
    End Function

    ''' <summary>A left click on cell (iCol, iRow) of an inner grid, as the grid gets it.</summary>
    Friend Sub Click(ByVal dgv As DataGridView, ByVal iCol As Integer, ByVal iRow As Integer)
        Dim rc As Rectangle = dgv.GetCellDisplayRectangle(iCol, iRow, False)
        For Each iMsg As Integer In {&H201, &H202}
            wndProc.Invoke(dgv, New Object() {Message.Create(dgv.Handle, iMsg, New IntPtr(1), New IntPtr(rc.Left + 3 + (rc.Top + 3) * 65536))})
        Next
    End Sub

    ''' <summary>Goes to the cell (split 0 for Ref and Descr) and starts editing it.</summary>
    Private Function Enter(ByVal g As C1TrueDBGrid, ByVal iRow As Integer, ByVal iCol As Integer) As DataGridView
        Enter = g.Controls.OfType(Of DataGridView).First
        g.SplitIndex = If(iCol < 3, 0, 1)
        g.Row = iRow
        g.Col = iCol
        Application.DoEvents()
        Enter.BeginEdit(True)
    End Function

    ''' <summary>Types s into the cell and presses Tab.</summary>
    Friend Sub Type(ByVal g As C1TrueDBGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal s As String)
        Dim dgv As DataGridView = Enter(g, iRow, iCol)
        dgv.EditingControl.Text = s
        dialogKey.Invoke(dgv, New Object() {Keys.Tab})
        Application.DoEvents()
    End Sub

    ''' <summary>Opens the dropdown of column 1 in row iRow, clicks its row iItem, then presses Enter.</summary>
    Friend Sub Pick(ByVal g As C1TrueDBGrid, ByVal dd As C1TrueDBDropdown, ByVal iRow As Integer, ByVal iItem As Integer)
        Dim dgv As DataGridView = Enter(g, iRow, 1)
        Click(dd.Controls.OfType(Of DataGridView).First, 0, iItem)
        dialogKey.Invoke(dgv, New Object() {Keys.Enter})
        Application.DoEvents()
    End Sub
End Module
