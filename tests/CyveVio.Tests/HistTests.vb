Imports CyveVio

''' <summary>
''' A database made by basDb.cnOpenDb in a temp folder, rows put in through the program's own
''' connection, and a form to show controls on; the user-control tests build on it.
''' </summary>
Public MustInherit Class UcDbFixture
    Protected sDir As String
    Protected cn As Object
    Protected frmHost As Form

    <SetUp>
    Public Sub OpenDb()
        sDir = IO.Path.Combine(IO.Path.GetTempPath(), "CyveVioUc" & Guid.NewGuid.ToString("N"))
        CyveVio.My.MySettings.Default.DbPath = IO.Path.Combine(sDir, "CyveVio.db")
        CyveVio.My.MySettings.Default.Lng = "GBR"
        cn = basDb.cnOpenDb()
        frmHost = New Form With {.Size = New Size(1000, 700)}
    End Sub

    <TearDown>
    Public Sub CloseDb()
        frmHost.Dispose()
        cn.Close()
        IO.Directory.Delete(sDir, True)
    End Sub

    ''' <summary>Runs sSql with aValues for its "?"; returns the first field read, or Nothing.</summary>
    Protected Function oSql(ByVal sSql As String, ByVal ParamArray aValues() As Object) As Object
        Dim cmd As Object = Activator.CreateInstance(cn.GetType.Assembly.GetType("System.Data.OleDb.OleDbCommand"), sSql, cn)
        For Each oValue As Object In aValues
            cmd.Parameters.AddWithValue("?", oValue)
        Next
        Dim dr As Object = cmd.ExecuteReader()
        oSql = If(dr.Read(), dr.Item(0), Nothing)
        dr.Close()
    End Function

    Protected Function Shown(Of T As Control)(ByVal uc As T) As T
        frmHost.Controls.Add(uc)
        frmHost.Show()
        Application.DoEvents()
        Return uc
    End Function

    ''' <summary>Brings the main window's tab that holds uc to the front.</summary>
    Protected Function OnTab(Of T As Control)(ByVal uc As T) As T
        CType(uc.Parent.Parent, TabControl).SelectedTab = CType(uc.Parent, TabPage)
        Application.DoEvents()
        Return uc
    End Function

    ''' <summary>The main window, started on the one chart sRef it finds.</summary>
    Protected Function frmStarted(ByVal sRef As String) As frmMain
        oSql("INSERT INTO Sc (Dvn, GrmCmp, Ref, Unit) VALUES ('MAIN', 'SC', ?, 'M')", sRef)
        cn.Close()
        Dim frm As New frmMain
        frm.Show()
        Application.DoEvents()
        cn = frm.cn
        Return frm
    End Function
End Class

''' <summary>
''' Runs act; the modal window it opens (MsgBox, InputBox, a file or print dialog) gets sText in its
''' text fields (unless Nothing) and is left by its button sButton, a second after it opened (a file
''' dialog clicked while it still lists its folder hangs under Mono). Returns the window's title,
''' "" when none opened.
''' </summary>
Friend Module ModalAnswer
    Friend Function sAnswer(ByVal sButton As String, ByVal sText As String, ByVal act As Action) As String
        Dim sTitle As String = ""
        Dim tmr As New Timer With {.Interval = 1000}
        AddHandler tmr.Tick,
            Sub()
                Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                If frm Is Nothing Then Return
                tmr.Stop()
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

    Private Function AllControls(ByVal ctl As Control) As List(Of Control)
        Dim lst As New List(Of Control) From {ctl}
        For Each c As Control In ctl.Controls
            lst.AddRange(AllControls(c))
        Next
        Return lst
    End Function
End Module

''' <summary>ucHist on the main window's chart: CmpHist entries, their text, delete, new and print.</summary>
<TestFixture>
Public Class HistTests
    Inherits UcDbFixture

    Private Sub AddEntry(ByVal iID As Integer, ByVal sTime As String, ByVal oDescr As Object)
        oSql("INSERT INTO CmpHist (GrmCmp, GrmCmpID, UpdTime, UsrID, PrevRef, Descr) VALUES ('SC', ?, ?, 1, 'OLD', ?)", iID, sTime, oDescr)
    End Sub

    <Test>
    Public Sub History_ListsTheChartsEntries_ShowsThePickedText_AndDeletesThem()
        AddEntry(1, "2024/03/02 10:00:00", "second")
        AddEntry(1, "2024/03/01 09:00:00", "first")
        AddEntry(2, "2024/03/01 09:00:00", "other chart")
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucHist = frm.ucHist1
            Assert.That(uc.Parent.Text, [Is].EqualTo("History * "))
            Assert.That(uc.grdHist.RowCount, [Is].EqualTo(2))
            Assert.That(uc.grdHist(0, 2), [Is].EqualTo("ADM"))
            Assert.That(CDate(uc.grdHist(0, 0)), [Is].EqualTo(#3/1/2024 9:00:00 AM#))
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("first"))
            uc.grdHist.Row = 1
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("second"))

            uc.HistDelete("SC", "1", cn)
            Assert.That(uc.sHistLoad("SC", "1", True, True, cn), [Is].EqualTo("History"))
            Assert.That(uc.grdHist.RowCount, [Is].EqualTo(0))
            Assert.That(oSql("SELECT COUNT(*) FROM CmpHist"), [Is].EqualTo(1))
        End Using
    End Sub

    ' New asks the host for the text and the host writes the entry; both prints reach the host's
    ' print dialog, the single one with the picked entry's text in the control's Tag.
    <Test>
    Public Sub NewAndPrint_GoThroughTheHost()
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucHist = OnTab(frm.ucHist1)
            Assert.That(sAnswer("OK", "new note", Sub() uc.cmdHistNew.PerformClick()), [Is].EqualTo("History"))
            Assert.That(uc.Parent.Text, [Is].EqualTo("History * "))
            Assert.That(uc.txtHistDescr.Text, [Is].EqualTo("new note"))
            Assert.That(uc.grdHist(0, 3), [Is].EqualTo("SC1"))

            Assert.That(sAnswer("Cancel", Nothing, Sub() uc.cmdPrintThis.PerformClick()), [Is].EqualTo("Print"))
            Assert.That(uc.Tag, [Is].EqualTo("new note"))
            Assert.That(sAnswer("Cancel", Nothing, Sub() uc.cmdHistPrint.PerformClick()), [Is].EqualTo("Print"))
        End Using
    End Sub

    ' An entry whose text is NULL loads as an empty text; without save and print rights the buttons go.
    <Test>
    Public Sub NullTextInTheFirstRow_LoadsEmpty_AndRightsHideTheButtons()
        AddEntry(5, "2024/03/01 09:00:00", DBNull.Value)
        Dim uc As ucHist = Shown(New ucHist)
        Assert.That(uc.sHistLoad("SC", "5", False, False, cn), [Is].EqualTo("History * "))
        Assert.That(uc.txtHistDescr.Text, [Is].Empty)
        Assert.That(uc.cmdHistNew.Visible Or uc.cmdHistPrint.Visible Or uc.cmdPrintThis.Visible, [Is].False)
    End Sub
End Class
