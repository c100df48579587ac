Imports CyveVio

''' <summary>
''' CyveVio's start: the main window on a database that basDb.cnOpenDb creates from the shipped
''' schema in a temp folder. StartDb holds what the frame's tests (Start, StdCmd, Mov, CboGc) share.
''' </summary>
<TestFixture>
Public Class StartTests

    <TearDown>
    Public Sub TearDown()
        StartDb.Done(Nothing)
    End Sub

    <Test>
    Public Sub MainWindow_OpensOnANewDatabase_ThenOnTheExistingOne()
        Dim frm As frmMain = StartDb.ShowMain()
        Assert.That(IO.File.Exists(CyveVio.My.MySettings.Default.DbPath))
        Assert.That(frm.iScID, [Is].EqualTo(0))
        Assert.That(StartDb.UserControls(frm).Select(Function(c) c.GetType).Where(Function(t) t.Assembly Is GetType(frmMain).Assembly).Distinct.Count, [Is].EqualTo(11))
        StartDb.Exec(frm.cn, StartDb.co_sCharts)
        frm.Close()

        frm = New frmMain
        frm.Show()
        Assert.That(frm.sScRef, [Is].EqualTo("CARDIGAN"))
        Assert.That(frm.ucCboGc1.GetcboGC_Text, [Is].EqualTo("OLD"))
        Assert.That(frm.ucMov1.get_cboMov_Text, [Is].EqualTo("CARDIGAN"))
        frm.Close()
    End Sub
End Class

Friend Module StartDb
    ''' <summary>Three size charts; CARDIGAN's division is inactive.</summary>
    Friend Const co_sCharts As String = "INSERT INTO Dvn (Ref, Descr, Act) VALUES ('OLD', 'Old division', '0'); " & _
        "INSERT INTO Sc (Dvn, GrmCmp, Ref, Nos) VALUES ('MAIN', 'SC', 'JUMPER', 3), ('OLD', 'SC', 'CARDIGAN', 4), ('MAIN', 'SC', 'VEST', 2)"

    Private sDir As String

    ''' <summary>Creates the database in a new temp folder, runs sSql on it, and shows the main window.</summary>
    Friend Function ShowMain(Optional ByVal sSql As String = "") As frmMain
        sDir = IO.Path.Combine(IO.Path.GetTempPath(), "CyveVioStart" & Guid.NewGuid.ToString("N"))
        CyveVio.My.MySettings.Default.DbPath = IO.Path.Combine(sDir, "CyveVio.db")
        CyveVio.My.MySettings.Default.Lng = "GBR"
        Dim cn As Object = basDb.cnOpenDb()
        If sSql <> "" Then Exec(cn, sSql)
        cn.Close()
        ShowMain = New frmMain
        ShowMain.Show()
        Application.DoEvents()
    End Function

    Friend Sub Done(ByVal frm As Form)
        If frm IsNot Nothing Then frm.Close()
        If sDir <> "" AndAlso IO.Directory.Exists(sDir) Then IO.Directory.Delete(sDir, True)
        sDir = ""
    End Sub

    Friend Function Exec(ByVal cn As Object, ByVal sSql As String) As Object
        Exec = Nothing
        Dim dr As Object = Activator.CreateInstance(GetType(basDb).Assembly.GetType("System.Data.OleDb.OleDbCommand"), sSql, cn).ExecuteReader()
        If dr.Read() Then Exec = dr(0)
        dr.Close()
    End Function

    ''' <summary>The user controls inside a control, at any depth.</summary>
    Friend Function UserControls(ByVal ctl As Control) As IEnumerable(Of UserControl)
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) UserControls(c).Concat(If(TypeOf c Is UserControl, {DirectCast(c, UserControl)}, {})))
    End Function

    ''' <summary>The back colour the combo paints row iRow with in its open list.</summary>
    Friend Function RowColor(ByVal cbo As C1.Win.C1List.C1Combo, ByVal iRow As Integer) As Color
        Using bmp As New Bitmap(60, 16), g As Graphics = Graphics.FromImage(bmp)
            GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbo, _
                New Object() {New DrawItemEventArgs(g, cbo.Font, New Rectangle(0, 0, 60, 16), iRow, DrawItemState.None)})
            Return bmp.GetPixel(58, 1)
        End Using
    End Function

    ''' <summary>Answers the next message box with a button, as a user would; returns its title.</summary>
    Friend Function AnswerMsgBox(ByVal answer As DialogResult, ByVal doIt As Action) As String
        Dim sTitle As String = Nothing
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                       sTitle = f.Text
                                       f.DialogResult = answer
                                   Next
                               End Sub
            t.Start()
            doIt()
        End Using
        Return sTitle
    End Function
End Module
