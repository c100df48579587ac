Imports CyveVio

''' <summary>
''' ucFiles: the chart's AddFile rows and the files that the SITE_ADDDIR folders hold for its
''' reference, the image preview, Open, delete, and the host's New, Edit and Delete.
''' </summary>
<TestFixture>
Public Class FilesTests
    Inherits UcDbFixture

    ''' <summary>
    ''' Writes sText under StartDb.sDir, creating the folders in sName first, and returns the full
    ''' path through the function's own name.
    ''' </summary>
    Private Function sFile(ByVal sName As String, Optional ByVal sText As String = "") As String
        sFile = IO.Path.Combine(StartDb.sDir, sName)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sFile))
        IO.File.WriteAllText(sFile, sText)
    End Function

    ''' <summary>
    ''' Adds an item to the SITE_ADDDIR list whose Ref is the kind plus DIR, whose Descr is the
    ''' folder and whose MK6Info is the kind.
    ''' </summary>
    Private Sub AddFolder(ByVal sFolder As String, ByVal sGrmCmp As String)
        oSql("INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (?, ?, ?, ?)", basFrmTran.get_iGcID("SITE_ADDDIR", cn), sGrmCmp & "DIR", sFolder, sGrmCmp)
    End Sub

    ''' <summary>
    ''' Adds an AddFile row of kind SC for chart iID, with a fixed update time.
    ''' </summary>
    Private Sub AddRow(ByVal iID As Integer, ByVal sDescr As String, ByVal sFileName As String)
        oSql("INSERT INTO AddFile (GrmCmp, GrmCmpID, Descr, FileName, UpdTime) VALUES ('SC', ?, ?, ?, '2024/03/01 09:00:00')", iID, sDescr, sFileName)
    End Sub

    <Test>
    Public Sub Files_ListsRowsAndFolderFiles_PreviewsAnImage_Opens_AndDeletesTheRows()
        Dim sPng As String = sFile("photo.png")
        Using bmp As New Bitmap(4, 4) : bmp.Save(sPng) : End Using
        Dim sMark As String = IO.Path.Combine(StartDb.sDir, "opened")
        ' Opening this script touches sMark, so the mark file appearing proves that Open started
        ' the file; chmod makes the script runnable.
        Dim sScript As String = sFile("open.sh", "#!/bin/sh" & vbLf & "touch '" & sMark & "'" & vbLf)
        Process.Start("chmod", "+x " & sScript).WaitForExit()
        AddRow(3, "Photo", sPng)
        AddRow(3, "Script", sScript)
        AddRow(4, "Other chart", sPng)
        ' AB12.pdf and the sheet.txt inside the AB12 folder match the ref AB/12 and are listed,
        ' while AB123.pdf and Thumbs.db are not.
        sFile("adddir/AB12.pdf") : sFile("adddir/AB123.pdf") : sFile("adddir/AB12/sheet.txt") : sFile("adddir/AB12/Thumbs.db")
        AddFolder(IO.Path.Combine(StartDb.sDir, "adddir"), "SC")
        ' The same folder is listed again under KS, and each file still appears only once.
        AddFolder(IO.Path.Combine(StartDb.sDir, "adddir"), "KS")

        Dim uc As ucFiles = Shown(New ucFiles)
        Assert.That(uc.sfileLoad("SC", 3, "AB/12", True, cn), [Is].EqualTo("Files *"))
        Dim lst As New List(Of String)
        For i As Integer = 0 To uc.grdFiles.RowCount - 1
            lst.Add(uc.grdFiles(i, 0).ToString & ";" & uc.grdFiles(i, 1).ToString)
        Next
        ' The chart's own rows carry their IDs, the chart 4 row is left out, and the folder files
        ' carry -1.
        Assert.That(lst, [Is].EqualTo({"1;Photo", "2;Script", "-1;AB12.pdf", "-1;sheet.txt"}))

        ' Leaving row 0 and coming back gives a row change onto Photo, which shows the preview and
        ' enables Delete.
        uc.grdFiles.Row = 1
        uc.grdFiles.Row = 0
        Assert.That(uc.pictFiles.Visible And uc.pictFiles.Image IsNot Nothing And uc.cmdFilesDel.Enabled, [Is].True)
        uc.grdFiles.Row = 1
        uc.cmdFilesOpen.PerformClick()
        ' Open runs the script in its own process, so the mark file is polled for up to ten
        ' seconds.
        Dim t As DateTime = Now.AddSeconds(10)
        Do Until IO.File.Exists(sMark) Or Now > t
            Threading.Thread.Sleep(50)
        Loop
        Assert.That(IO.File.Exists(sMark), [Is].True)
        ' Row 2 is a folder file with ID -1, so it can be neither edited nor deleted.
        uc.grdFiles.Row = 2
        Assert.That(uc.cmdFilesDel.Enabled Or uc.cmdFilesEdit.Enabled, [Is].False)

        ' Removes chart 3's two AddFile rows; the reload then lists only the folder files, and the
        ' chart 4 row stays in the table.
        uc.FileDelete("SC", "3", cn)
        uc.sfileLoad("SC", 3, "AB/12", True, cn)
        Assert.That(uc.grdFiles.RowCount, [Is].EqualTo(2))
        Assert.That(oSql("SELECT COUNT(*) FROM AddFile"), [Is].EqualTo(1))
    End Sub

    ' New takes the file from the host's file dialog, Edit renames it, Delete removes its row.
    <Test>
    Public Sub NewEditAndDelete_GoThroughTheHost()
        Dim sPdf As String = sFile("spec.pdf")
        Using frm As frmMain = frmStarted("SC1")
            Dim uc As ucFiles = OnTab(frm.ucFiles1)
            ' New is answered with sPdf; the description defaults to the file name, and the tab
            ' caption gains its star.
            Assert.That(sAnswer("Open", sPdf, Sub() uc.cmdFilesNew.PerformClick()), [Is].EqualTo("Open"))
            Assert.That(uc.Parent.Text, [Is].EqualTo("Files *"))
            Assert.That(uc.sGetgrdFilesDescr(), [Is].EqualTo("spec.pdf"))
            Assert.That(uc.grdFiles(0, 2), [Is].EqualTo(sPdf))

            sAnswer("OK", "Specification", Sub() uc.cmdFilesEdit.PerformClick())
            Assert.That(uc.sGetgrdFilesDescr(), [Is].EqualTo("Specification"))

            ' With the last row gone, the caption loses its star and the table is empty.
            uc.cmdFilesDel.PerformClick()
            Assert.That(uc.Parent.Text, [Is].EqualTo("Files"))
            Assert.That(oSql("SELECT COUNT(*) FROM AddFile"), [Is].EqualTo(0))
        End Using
    End Sub

    ' A folder that isn't there adds nothing; without rights New, Edit and Delete are hidden.
    <Test>
    Public Sub MissingFolder_AddsNothing_AndNoRightsHideTheButtons()
        AddFolder(IO.Path.Combine(StartDb.sDir, "gone"), "")
        Dim uc As ucFiles = Shown(New ucFiles)
        ' With the fourth argument False, New, Edit and Delete are hidden; with no rows the
        ' caption has no star and Open is disabled.
        Assert.That(uc.sfileLoad("SC", 3, "AB12", False, cn), [Is].EqualTo("Files"))
        Assert.That(uc.cmdFilesNew.Visible Or uc.cmdFilesEdit.Visible Or uc.cmdFilesDel.Visible, [Is].False)
        Assert.That(uc.cmdFilesOpen.Visible And Not uc.cmdFilesOpen.Enabled, [Is].True)
    End Sub

    ' A chart's one attached image is previewed as soon as the files are loaded; a chart without
    ' files loaded next shows none.
    <Test>
    Public Sub OneAttachedImage_IsPreviewedAfterTheLoad_AndGoesWithTheNextChart()
        Dim sPng As String = sFile("photo.png")
        Using bmp As New Bitmap(4, 4) : bmp.Save(sPng) : End Using
        AddRow(3, "Photo", sPng)
        Dim uc As ucFiles = Shown(New ucFiles)
        Assert.That(uc.sfileLoad("SC", 3, "AB12", True, cn), [Is].EqualTo("Files *"))
        Assert.That(uc.pictFiles.Visible And uc.pictFiles.Image IsNot Nothing, [Is].True)
        ' Chart 4 has no rows, so the preview left from chart 3 is hidden.
        uc.sfileLoad("SC", 4, "CD34", True, cn)
        Assert.That(uc.pictFiles.Visible, [Is].False)
    End Sub
End Class
