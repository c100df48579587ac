Imports CyveVio

''' <summary>
''' ucSzRef: sizes typed, cut, pasted and inserted, with their memos, as the list string the
''' program saves; blank gaps and duplicates refused.
''' </summary>
<TestFixture>
Public Class SzRefTests
    Inherits UcDbFixture

    ''' <summary>Types sText into the size cell of row iRow, then moves to row iNext as the user does.</summary>
    Private Sub Type(ByVal uc As ucSzRef, ByVal iRow As Integer, ByVal sText As String, ByVal iNext As Integer)
        Dim dgv As DataGridView = uc.grdSz.Controls.OfType(Of DataGridView).First
        dgv.Focus()
        dgv.CurrentCell = dgv(0, iRow)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = sText
        dgv.CurrentCell = dgv(0, iNext)
    End Sub

    Private Function sSizes(ByVal uc As ucSzRef) As String
        sSizes = ""
        For i As Integer = 0 To 5
            sSizes = sSizes & uc.grdSz(i, 0).ToString & "#" & uc.grdSz(i, 1).ToString & ";"
        Next
    End Function

    <Test>
    Public Sub SizesTypedInTheMainWindow_AreReadBackUpperCased()
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucSzRef = OnTab(frm.ucSzRef1)
            Assert.That(uc.grdSz.RowCount, [Is].EqualTo(20))
            Assert.That(uc.lblSz.Text, [Is].EqualTo("Sizes"))
            Type(uc, 0, "s", 1)
            Type(uc, 1, "m ", 2)
            Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo("S;M"))
            Assert.That(uc.ucSzRef_iGetNos(), [Is].EqualTo(2))
        End Using
    End Sub

    ' The memo after "#" goes to the memo column and comes back; the size list offers the values set.
    <Test>
    Public Sub Memos_ComeBackAsLoaded_AndSetSizeValuesFillsTheList()
        Dim uc As ucSzRef = Shown(New ucSzRef)
        uc.ucSzRef_Configure(1, "Sizes", "S#short;M#", cn)
        Assert.That(sSizes(uc), [Does].StartWith("S#short;M#;#;"))
        Dim sSaved As String = uc.ucSzRef_sGetSizeRefs()
        Assert.That(sSaved, [Is].EqualTo("S#SHORT;M#"))
        uc.ucSzRef_Configure(1, "Sizes", sSaved, cn)
        Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo(sSaved))

        uc.ucSzRef_SetSizeValues("S;M;L")
        Type(uc, 2, "L", 2)
        Assert.That(uc.grdSz.Controls.OfType(Of ListBox).Single.Items, [Is].EqualTo({"S", "M", "L"}))
    End Sub

    ' A size without a memo is cut and pasted too.
    <Test>
    Public Sub CutPasteAndInsert_MoveTheSizesWithTheirMemos()
        Dim uc As ucSzRef = Shown(New ucSzRef)
        uc.ucSzRef_Configure(1, "Sizes", "S;M#b;L#c", cn)
        uc.cmdCut.PerformClick()
        Assert.That(sSizes(uc), [Does].StartWith("M#b;L#c;#;"))
        uc.grdSz.Row = 1
        uc.cmdPaste.PerformClick()
        Assert.That(sSizes(uc), [Does].StartWith("M#b;S#;L#c;#;"))
        uc.grdSz.Row = 0
        uc.cmdInsAbove.PerformClick()
        uc.grdSz.Row = 2
        uc.cmdInsBelow.PerformClick()
        Assert.That(sSizes(uc), [Is].EqualTo("#;M#b;S#;#;L#c;#;"))
        Assert.That(uc.grdSz.Row, [Is].EqualTo(3))
        Assert.That(uc.ucSzRef_sGetSizeRefs(), [Is].EqualTo("M#B;S#;L#C"))
    End Sub

    ' Leaving a size that repeats another, or a blank between two sizes, shows the error and stays.
    <Test>
    Public Sub DuplicateSizes_AndBlanksBetweenSizes_AreRefused()
        Dim uc As ucSzRef = Shown(New ucSzRef)
        uc.ucSzRef_Configure(0, "Sizes", "S;M;L", cn)
        Assert.That(sAnswer("OK", Nothing, Sub() Type(uc, 3, "m", 4)), [Is].EqualTo("Error"))
        Assert.That(uc.grdSz.Row, [Is].EqualTo(3))
        Assert.That(sAnswer("OK", Nothing, Sub() Type(uc, 3, "XL", 4)), [Is].Empty)
        Assert.That(sAnswer("OK", Nothing, Sub() Type(uc, 1, "", 2)), [Is].EqualTo("Error"))
        Assert.That(uc.grdSz.Row, [Is].EqualTo(1))
    End Sub
End Class
