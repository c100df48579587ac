' Shows the files attached to one record in a grid: rows stored in the AddFile table plus files
' found on disk in folders listed under a configured group. sfileLoad clears and fills the grid
' and sets the buttons, and filesPreview then runs on each row change to show an image preview and
' enable buttons for the current row. Database rows carry their AddFileID, while disk files get
' the ID -1, which is how filesPreview keeps them from being edited or deleted. New, Edit and
' Delete only raise events for the host, and Open launches the file through the shell before
' raising its event.
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports System.IO

Public Class ucFiles

    ' TABLE DECLARATION Files grid
    Private Const co_grdFiles_ID = 0     ' [Files.ID]
    Private Const co_grdFiles_Descr = 1  ' [Files.Descr]
    Private Const co_grdFiles_File = 2   ' [Files.FileName]

    ' EVENT 
    Public Event ucFiles_FilesNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ucFiles_FilesEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ucFiles_FilesDel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ucFiles_FilesOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    ' ******************************************************
    '
    ' Function Files
    '
    Private Sub cmdFilesNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilesNew.Click
        RaiseEvent ucFiles_FilesNew_Click(Me, e)
    End Sub
    Private Sub cmdFilesEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilesEdit.Click
        RaiseEvent ucFiles_FilesEdit_Click(Me, e)
    End Sub

    Private Sub cmdFilesDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilesDel.Click
        RaiseEvent ucFiles_FilesDel_Click(Me, e)
    End Sub

    Private Sub cmdFilesOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilesOpen.Click
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        With startInfo
            ' The hidden full path of the current row is opened with its associated program, so a
            ' document opens the same way as a double-click in the shell.
            .FileName = grdFiles.Columns.Item(co_grdFiles_File).Value
            .UseShellExecute = True
        End With
        Process.Start(startInfo)

        RaiseEvent ucFiles_FilesOpen_Click(Me, e)
    End Sub
    Private Sub grdFiles_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles grdFiles.RowColChange
        filesPreview()
    End Sub

    ''' <summary>
    ''' Called on every row or column change. The per-row rule is that Edit and Delete are on only
    ''' for IDs above zero, so disk-found rows (-1) stay read-only whether or not the file exists.
    ''' </summary>
    Public Sub filesPreview()
        ' View images
        If grdFiles.RowCount > 0 Then
            ' Files Not-Exist
            If Not File.Exists(grdFiles.Columns.Item(co_grdFiles_File).Value) Then
                cmdFilesOpen.Enabled = False
                pictFiles.Visible = False

                ' Only Group Files cannot modify or delete
                If grdFiles.Columns.Item(co_grdFiles_ID).Value > 0 Then
                    cmdFilesDel.Enabled = True
                    cmdFilesEdit.Enabled = True
                Else
                    cmdFilesDel.Enabled = False
                    cmdFilesEdit.Enabled = False
                End If
            Else
                Dim sExt As String = ""
                ' Scans backwards to the last dot, so "C:\x\photo.back.jpg" gives "jpg", which
                ' upper-cases to "JPG" and gets a preview. A path without a dot leaves sExt empty
                ' and shows no preview.
                For iPos As Integer = Len(grdFiles.Columns.Item(co_grdFiles_File).Value) To 1 Step -1
                    If Mid(grdFiles.Columns.Item(co_grdFiles_File).Value, iPos, 1) = "." Then
                        sExt = Mid(grdFiles.Columns.Item(co_grdFiles_File).Value, iPos + 1)
                        Exit For
                    End If
                Next iPos

                ' View Files Preview
                pictFiles.Visible = False
                Select Case UCase(sExt)
                    Case "JPEG", "GIF", "PNG", "JPG", "BMP", "TIF", "TIFF"
                        pictFiles.Image = Image.FromFile(grdFiles.Columns.Item(co_grdFiles_File).Value)
                        pictFiles.Visible = True
                End Select

                cmdFilesOpen.Enabled = True
                ' Only Group Files cannot modify or delete
                If grdFiles.Columns.Item(co_grdFiles_ID).Value > 0 Then
                    cmdFilesDel.Enabled = True
                    cmdFilesEdit.Enabled = True
                Else
                    cmdFilesDel.Enabled = False
                    cmdFilesEdit.Enabled = False
                End If
            End If
        Else
            cmdFilesOpen.Enabled = False
            cmdFilesDel.Enabled = False
            cmdFilesEdit.Enabled = False
            pictFiles.Visible = False
        End If
    End Sub
    '
    Public Function iGetgrdFilesAddFileID() As Integer
        ' Get Files.AddFileID of the selected Files row
        If grdFiles.RowCount > 0 Then
            ' Returns 0 for an empty grid and -1 for a disk-found row, so callers can tell both
            ' cases apart from a real AddFileID.
            iGetgrdFilesAddFileID = grdFiles.Columns.Item(co_grdFiles_ID).Value
        Else
            iGetgrdFilesAddFileID = 0
        End If
    End Function
    '
    Public Function sGetgrdFilesDescr() As String
        ' Get Files.Descr of the selected Files row
        If grdFiles.RowCount > 0 Then
            sGetgrdFilesDescr = grdFiles.Columns.Item(co_grdFiles_Descr).Value
        Else
            sGetgrdFilesDescr = ""
        End If
    End Function

    ''' <summary>
    ''' Removes every AddFile row for the record, not just the selected one. The two ? markers are
    ''' positional, so the parameters must be added in this order, and a Nothing argument is sent as
    ''' an empty string.
    ''' </summary>
    Public Sub FileDelete(ByVal sGrmCmp As String, ByVal iGrmCmpID As String, ByRef cn As OleDbConnection)
        Dim sSQL As String = ""
        sSQL = "DELETE FROM AddFile WHERE AddFile.GrmCmp = ? AND AddFile.GrmCmpID = ?"
        Dim cmd As New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("?", If(sGrmCmp, ""))
        cmd.Parameters.AddWithValue("?", If(iGrmCmpID, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Close()

    End Sub

    Public Function sfileLoad(ByVal sGrmCmp As String, ByVal iGrmCmpID As Integer, ByVal sRef As String, ByVal bCanUpdate As Boolean, ByRef cn As OleDbConnection, Optional ByVal sLng As String = "GBR") As String
        ' Data Grid

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim iPos As Integer
        Dim iID As Integer
        Dim sSQL As String
        ' create file list
        Dim sDir As String
        Dim sDirInvaildList As String
        Dim sDirList() As String
        Dim sList As String
        Dim sFile As String
        Dim sGroupDirList() As String
        Dim sGroupList As String
        Dim sGroupFileList() As String
        Dim sGroupFile As String

        ' Rows come back in UpdTime order and are added to the grid before any disk files, so
        ' stored attachments always appear first.
        sSQL = "SELECT AddFile.AddFileID, AddFile.Descr, AddFile.FileName FROM AddFile WHERE AddFile.GrmCmp = ? AND AddFile.GrmCmpID = " + iGrmCmpID.ToString + " ORDER BY AddFile.UpdTime"
        cmd = New OleDbCommand(sSQL, cn)
        cmd.Parameters.AddWithValue("?", If(sGrmCmp, ""))
        dr = cmd.ExecuteReader()

        ' Empties the grid and unbinds it, so repeated loads do not pile up rows.
        If grdFiles.RowCount > 0 Then
            grdFiles.Delete(0, grdFiles.RowCount)
        End If
        grdFiles.SetDataBinding()

        ' ASSIGN Language
        If My.Settings.Lng = "" Or sLng <> "GBR" Then
            My.Settings.Lng = sLng
        End If

        grdFiles.Splits(0).DisplayColumns(co_grdFiles_ID).Visible = False
        ' The visible column caption comes from lngReturnTxt with text number 213 in the current
        ' language.
        grdFiles.Columns.Item(co_grdFiles_Descr).Caption = lngReturnTxt(My.Settings.Lng, 213, cn) '  "Description" 
        grdFiles.Splits(0).DisplayColumns(co_grdFiles_File).Visible = False

        If dr.HasRows Then
            ' Read 
            While dr.Read()
                ' LOAD GRDFILES
                grdFiles.AddRow(dr(0).ToString + ";" + dr(1).ToString + ";" + dr(2).ToString)
            End While
        End If

        ' *********************************************************
        '
        ' create file list
        '
        ' Disable File and Directory Invaild
        sDirInvaildList = "[].;=()/\:*?<>|" + Chr(34)

        ' Replace Direcotry Invaild Characters from Reference Name
        sList = sRef
        ' Strips each character of the invalid list, so a reference such as "AB/12.3" becomes
        ' "AB123". Because * and ? are removed, the later search pattern cannot act as a wildcard.
        For iPos = 1 To Len(sDirInvaildList)
            sList = sList.Replace(Mid(sDirInvaildList, iPos, 1), "")
        Next iPos

        ' ADD FILE BY REFERENCE NAME 
        ' Group Files Load by Gc.Ref='SITE_ADDDIR' in the GcItem.Descr
        iID = 0
        ' If several rows match, the last one read wins. If none match, iID stays 0 and the folder
        ' query below uses GcId 0.
        sSQL = "SELECT Gc.GcID FROM Gc WHERE Gc.Ref = '" + "SITE_ADDDIR" + "'"
        cmd = New OleDbCommand(sSQL, cn)
        dr = cmd.ExecuteReader()
        While dr.Read()
            iID = dr(0)
        End While
        '
        ' search folder
        '
        sSQL = "SELECT GcItem.Descr, GcItem.MK6Info FROM GcItem WHERE GcItem.GcId = " + iID.ToString
        cmd = New OleDbCommand(sSQL, cn)
        dr = cmd.ExecuteReader()

        While dr.Read()

            ' A folder row applies when its MK6Info is empty or equals the caller's sGrmCmp.
            If dr.Item(1).ToString = "" Or dr.Item(1).ToString = sGrmCmp Then

                ' Index 0 of this reader is GcItem.Descr, the folder path, although the constant
                ' is named for the grid's ID column.
                sDir = dr.Item(co_grdFiles_ID)

                ' find files
                If Not sDir.EndsWith("\") Then
                    sDir = sDir + "\"
                End If

                ' An unreadable or missing folder throws, and the empty Catch skips to the next
                ' step, so one bad path does not stop the load.
                Try
                    sDirList = Directory.GetFiles(sDir)
                    For Each sFile In sDirList
                        ' Reference File Name
                        If InStr(UCase(sFile), Path.DirectorySeparatorChar + UCase(sList) + ".") <> 0 Then
                            'LOAD GRDFILES
                            grdFiles.AddRow("-1;" + sFileNameToDesc(sFile) + ";" + sFile)
                        End If
                    Next
                Catch
                End Try
                ' find group files
                Try
                    ' Looks for a subfolder named exactly after the cleaned reference. Every file
                    ' inside it is listed except names ending in ".db", and that check is
                    ' case-sensitive.
                    sGroupDirList = Directory.GetDirectories(sDir, sList)
                    For Each sGroupList In sGroupDirList
                        ' search files
                        sGroupFileList = Directory.GetFiles(sDir + sList + "\")
                        For Each sGroupFile In sGroupFileList
                            If Not sGroupFile.EndsWith(".db") Then
                                'LOAD GRDFILES
                                grdFiles.AddRow("-1;" + sFileNameToDesc(sGroupFile) + ";" + sGroupFile)
                            End If
                        Next
                    Next
                Catch
                End Try
            End If
        End While

        dr.Close()

        grdFiles.Splits.Item(0).DisplayColumns(co_grdFiles_Descr).AutoSize()

        ' Without update rights, the New, Delete and Edit buttons are hidden entirely. Open
        ' remains visible.
        cmdFilesNew.Visible = bCanUpdate
        cmdFilesDel.Visible = bCanUpdate
        cmdFilesEdit.Visible = bCanUpdate

        ' No Row Button set disabled
        If grdFiles.RowCount = 0 Then
            cmdFilesOpen.Enabled = False
            cmdFilesDel.Enabled = False
            cmdFilesEdit.Enabled = False
            pictFiles.Visible = False
        Else
            ' Edit and Delete are enabled here even when the first row is a disk file. The per-row
            ' ID rule only applies once filesPreview runs on a row change.
            cmdFilesOpen.Enabled = True
            cmdFilesDel.Enabled = True
            cmdFilesEdit.Enabled = True
        End If

        ' Returns the label "Files", with " *" appended when at least one attachment was found.
        sfileLoad = "Files"
        If grdFiles.RowCount > 0 Then
            sfileLoad = sfileLoad & " *"
        End If

    End Function

    ''' <summary>
    ''' Keeps only the part after the last directory separator, so "D:\docs\AB123.pdf" becomes
    ''' "AB123.pdf".
    ''' </summary>
    Private Function sFileNameToDesc(ByVal sFileName As String) As String
        Dim sDesc As String = ""
        Dim words() As String = Split(sFileName, Path.DirectorySeparatorChar)
        sDesc = words(UBound(words))
        sFileNameToDesc = sDesc
    End Function
End Class
