''' <summary>
''' Lets the user edit the transcription settings and the auto-correct word list, and writes them
''' back to disk. On load it first makes sure settings exist: if the main settings file is missing
''' it asks for an initial pedal through frmInitialInput. It then reads the saved values through
''' struc_Settings_Load into pub_SettingsGlobal and pub_SettingsPeddle, copies them into the
''' controls and fills the grid from AutoCorrect.settings. Saving runs the other way: the controls
''' go into the same two structures, struc_Settings_Save writes them, the grid is written to a fresh
''' AutoCorrect.settings, and frmMain_LoadSettings is called so the main form picks up the result.
''' Changing the pedal type can overwrite the key fields with presets and shows or hides the key
''' controls to match.
''' </summary>
Public Class frmSettings
    ''' <summary>
    ''' Global settings as read by struc_Settings_Load and written by struc_Settings_Save.
    ''' cboPeddle_TextChanged also updates sPeddleType, so its prompt always compares against the
    ''' latest chosen type.
    ''' </summary>
    Dim pub_SettingsGlobal As struc_Settings_Global
    ''' <summary>
    ''' Element 0 holds the play/pause key and toggle flag, 1 the back key with its skip times, and
    ''' 2 the forward key with its skip times. These match the PP, B and F controls in both Load and
    ''' Save.
    ''' </summary>
    Dim pub_SettingsPeddle(0) As struc_Settings_Peddle
    ''' <summary>
    ''' Pedal passed to struc_Settings_Load. It is reset to empty before frmInitialInput is shown
    ''' and again after loading, so an empty value after the dialog means no pedal was given.
    ''' </summary>
    Public pub_sInitialPedel As String = ""

#Region " Command Button Click Events "
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dim sFile As String
        sFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\BRASAZA\EasyTranscription\EasyTranscription.settings"

        ' Closing is only questioned while the main settings file does not exist, that is, before
        ' settings were ever saved. Once the file exists the form closes at once and nothing is
        ' written.
        If Not IO.File.Exists(sFile) Then
            If MsgBox("Before the software can be used you need to save the settings" & vbNewLine & vbNewLine & _
                    "Are you sure you want to exit the program?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, _
                    "Confirm Exit") = MsgBoxResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim sFileName As String

        'Set values to variables
        pub_SettingsGlobal.sVersion = "1"
        ' Everything from here up to the Try goes into the in-memory structures even if a skip
        ' time later fails to parse. The early exit in the Catch protects only the files.
        pub_SettingsGlobal.sPeddleType = cboPeddle.Text

        ' Converts the dictionary's display name back into a file name. Load converts the other
        ' way with "FROM", so the two calls must stay a matching pair.
        pub_SettingsGlobal.sDictionary = spellToFromFileName("TO", cboDictionary.Text)

        'Set preset values to variables
        If chkPPShift.CheckState = CheckState.Checked Then
            pub_SettingsPeddle(0).bShift = True
        Else
            pub_SettingsPeddle(0).bShift = False
        End If

        If chkPPCtrl.CheckState = CheckState.Checked Then
            pub_SettingsPeddle(0).bCtrl = True
        Else
            pub_SettingsPeddle(0).bCtrl = False
        End If

        pub_SettingsPeddle(0).sKey = cboPPKey.Text
        ' The toggle flag is read only for the play/pause entry. The back and forward entries get
        ' skip times instead.
        If chkPPToggle.CheckState = CheckState.Checked Then
            pub_SettingsPeddle(0).bToggle = True
        Else
            pub_SettingsPeddle(0).bToggle = False
        End If

        'Set back values to variables
        If chkBShift.CheckState = CheckState.Checked Then
            pub_SettingsPeddle(1).bShift = True
        Else
            pub_SettingsPeddle(1).bShift = False
        End If

        If chkBCtrl.CheckState = CheckState.Checked Then
            pub_SettingsPeddle(1).bCtrl = True
        Else
            pub_SettingsPeddle(1).bCtrl = False
        End If

        pub_SettingsPeddle(1).sKey = cboBKey.Text
        ' CSng parses with the current culture and throws on empty or non-numeric text. The entry
        ' is then reported and the handler returns before struc_Settings_Save, so a bad entry
        ' leaves both settings files untouched.
        Try
            ' Of the eight skip-time boxes, only txtBSingleSkipTime has its own Validating check.
            ' The other seven are checked only by this Try.
            pub_SettingsPeddle(1).rSingleSkip = CSng(txtBSingleSkipTime.Text)
            pub_SettingsPeddle(1).rTimeToMultipleSkip = CSng(txtBTimeToMultipleSkip.Text)
            pub_SettingsPeddle(1).rMultipleSkipTime = CSng(txtBMultipleSkipTime.Text)
            pub_SettingsPeddle(1).rMultipleSkipInterval = CSng(txtBMultipleSkipInterval.Text)

            'Set forward values to variables
            If chkFShift.CheckState = CheckState.Checked Then
                pub_SettingsPeddle(2).bShift = True
            Else
                pub_SettingsPeddle(2).bShift = False
            End If

            If chkFCtrl.CheckState = CheckState.Checked Then
                pub_SettingsPeddle(2).bCtrl = True
            Else
                pub_SettingsPeddle(2).bCtrl = False
            End If

            pub_SettingsPeddle(2).sKey = cboFKey.Text
            pub_SettingsPeddle(2).rSingleSkip = CSng(txtFSingleSkipTime.Text)
            pub_SettingsPeddle(2).rTimeToMultipleSkip = CSng(txtFTimeToMultipleSkip.Text)
            pub_SettingsPeddle(2).rMultipleSkipTime = CSng(txtFMultipleSkipTime.Text)
            pub_SettingsPeddle(2).rMultipleSkipInterval = CSng(txtFMultipleSkipInterval.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MsgBox("Each skip time has to be a number in seconds", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            Exit Sub
        End Try

        'save the settings to settings file
        struc_Settings_Save(pub_SettingsGlobal, pub_SettingsPeddle)

        Dim iRow As Integer

        ' By this point the main settings are already saved. The auto-correct list goes to its own
        ' file in the same folder.
        sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\BRASAZA\EasyTranscription\AutoCorrect.settings"

        ' The old file is always removed first. An empty grid therefore leaves no file, and the
        ' next Load shows an empty list.
        If IO.File.Exists(sFileName) Then
            IO.File.Delete(sFileName)
        End If

        If grdAutoCorrect.RowCount > 0 Then
            ' StreamWriter creates the file with UTF-8 encoding. Each kept row becomes two lines,
            ' the from text and then the to text, which is the pair layout frmSettings_Load reads
            ' back.
            Dim oSW As IO.StreamWriter = New IO.StreamWriter(sFileName)

            For iRow = 0 To grdAutoCorrect.RowCount - 1
                ' Rows whose first column is blank or only spaces are dropped, so an unfilled new
                ' row is not saved. Example: rows (teh, the) and (" ", x) write just the two lines
                ' teh and the.
                If Not grdAutoCorrect(iRow, 0).ToString.Trim = "" Then
                    oSW.WriteLine(grdAutoCorrect(iRow, 0))
                    oSW.WriteLine(grdAutoCorrect(iRow, 1))
                End If
            Next

            oSW.Close()
        End If

        ' The main form is reloaded only after both files are written, so it sees the new keys and
        ' the new auto-correct list. The form then closes.
        frmMain.frmMain_LoadSettings()
        Me.Close()
    End Sub

#End Region
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bDictionary As Boolean
        Dim oDirInfo As IO.DirectoryInfo
        Dim oFileInfoARY() As IO.FileInfo
        Dim oFileInfo As IO.FileInfo
        Dim sDir As String

        Dim sFileName As String
        sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\BRASAZA\EasyTranscription\EasyTranscription.settings"

        ' With no settings file yet, frmInitialInput is shown modally first. Clearing
        ' pub_sInitialPedel beforehand stops a value left from an earlier run being taken as a new
        ' choice.
        If Not IO.File.Exists(sFileName) Then
            pub_sInitialPedel = ""
            frmInitialInput.ShowDialog()

            ' If it is still empty after the dialog, no pedal was given. The form closes, and the
            ' Return skips the rest of Load.
            If pub_sInitialPedel = "" Then
                Me.Close()
                Return
            End If

        End If

        ' Fills both structures. pub_sInitialPedel is empty here whenever the settings file
        ' already existed.
        struc_Settings_Load(pub_SettingsGlobal, pub_SettingsPeddle, pub_sInitialPedel)

        ' Cleared so that a later opening of the form does not reuse the first-run pedal.
        pub_sInitialPedel = ""

        'get app directory
        sDir = My.Application.Info.DirectoryPath

        Dim clmNew() As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim iCount As Integer

        Dim oSR As IO.StreamReader
        Dim sItem1 As String
        Dim sItem2 As String

        'load the combo box with peddle types
        cboPedalLoad(cboPeddle)

        'load the list combo box with dictionaries
        cboDictionary.ClearItems()

        cboDictionary.ColumnHeaders = False
        cboDictionary.ExtendRightColumn = True

        'Get all files in directory
        oDirInfo = New IO.DirectoryInfo(sDir)

        ' Only files directly in the application directory are scanned. The extension test matches
        ' just all-lowercase or all-uppercase .dct, so a file ending in .Dct is not listed.
        oFileInfoARY = oDirInfo.GetFiles()
        bDictionary = False

        For Each oFileInfo In oFileInfoARY

            'Add dictionary files to combo box
            If oFileInfo.Extension = ".dct" Or oFileInfo.Extension = ".DCT" Then
                ' Listed by display name; cmdSave_Click turns the chosen name back into a file
                ' name with "TO".
                cboDictionary.AddItem(spellToFromFileName("FROM", oFileInfo.Name))
                bDictionary = True
            End If
        Next

        ' The three key lists get the same 41 entries in the same order: A to Z, three media keys,
        ' then F1 to F12. The preset texts used in cboPeddle_TextChanged, such as F10, MEDIA PLAY
        ' and P, are all among them.
        cboBKey.ClearItems()
        cboFKey.ClearItems()
        cboPPKey.ClearItems()

        cboBKey.ColumnHeaders = False
        cboFKey.ColumnHeaders = False
        cboPPKey.ColumnHeaders = False

        cboBKey.ExtendRightColumn = True
        cboFKey.ExtendRightColumn = True
        cboPPKey.ExtendRightColumn = True

        cboBKey.HScrollBar.Style = C1.Win.C1List.ScrollBarStyleEnum.None
        cboFKey.HScrollBar.Style = C1.Win.C1List.ScrollBarStyleEnum.None
        cboPPKey.HScrollBar.Style = C1.Win.C1List.ScrollBarStyleEnum.None

        cboBKey.AddItem("A")
        cboFKey.AddItem("A")
        cboPPKey.AddItem("A")

        cboBKey.AddItem("B")
        cboFKey.AddItem("B")
        cboPPKey.AddItem("B")

        cboBKey.AddItem("C")
        cboFKey.AddItem("C")
        cboPPKey.AddItem("C")

        cboBKey.AddItem("D")
        cboFKey.AddItem("D")
        cboPPKey.AddItem("D")

        cboBKey.AddItem("E")
        cboFKey.AddItem("E")
        cboPPKey.AddItem("E")

        cboBKey.AddItem("F")
        cboFKey.AddItem("F")
        cboPPKey.AddItem("F")

        cboBKey.AddItem("G")
        cboFKey.AddItem("G")
        cboPPKey.AddItem("G")

        cboBKey.AddItem("H")
        cboFKey.AddItem("H")
        cboPPKey.AddItem("H")

        cboBKey.AddItem("I")
        cboFKey.AddItem("I")
        cboPPKey.AddItem("I")

        cboBKey.AddItem("J")
        cboFKey.AddItem("J")
        cboPPKey.AddItem("J")

        cboBKey.AddItem("K")
        cboFKey.AddItem("K")
        cboPPKey.AddItem("K")

        cboBKey.AddItem("L")
        cboFKey.AddItem("L")
        cboPPKey.AddItem("L")

        cboBKey.AddItem("M")
        cboFKey.AddItem("M")
        cboPPKey.AddItem("M")

        cboBKey.AddItem("N")
        cboFKey.AddItem("N")
        cboPPKey.AddItem("N")

        cboBKey.AddItem("O")
        cboFKey.AddItem("O")
        cboPPKey.AddItem("O")

        cboBKey.AddItem("P")
        cboFKey.AddItem("P")
        cboPPKey.AddItem("P")

        cboBKey.AddItem("Q")
        cboFKey.AddItem("Q")
        cboPPKey.AddItem("Q")

        cboBKey.AddItem("R")
        cboFKey.AddItem("R")
        cboPPKey.AddItem("R")

        cboBKey.AddItem("S")
        cboFKey.AddItem("S")
        cboPPKey.AddItem("S")

        cboBKey.AddItem("T")
        cboFKey.AddItem("T")
        cboPPKey.AddItem("T")

        cboBKey.AddItem("U")
        cboFKey.AddItem("U")
        cboPPKey.AddItem("U")

        cboBKey.AddItem("V")
        cboFKey.AddItem("V")
        cboPPKey.AddItem("V")

        cboBKey.AddItem("W")
        cboFKey.AddItem("W")
        cboPPKey.AddItem("W")

        cboBKey.AddItem("X")
        cboFKey.AddItem("X")
        cboPPKey.AddItem("X")

        cboBKey.AddItem("Y")
        cboFKey.AddItem("Y")
        cboPPKey.AddItem("Y")

        cboBKey.AddItem("Z")
        cboFKey.AddItem("Z")
        cboPPKey.AddItem("Z")

        cboBKey.AddItem("MEDIA PLAY")
        cboFKey.AddItem("MEDIA PLAY")
        cboPPKey.AddItem("MEDIA PLAY")

        cboBKey.AddItem("MEDIA NEXT")
        cboFKey.AddItem("MEDIA NEXT")
        cboPPKey.AddItem("MEDIA NEXT")

        cboBKey.AddItem("MEDIA PREVIOUS")
        cboFKey.AddItem("MEDIA PREVIOUS")
        cboPPKey.AddItem("MEDIA PREVIOUS")

        cboBKey.AddItem("F1")
        cboFKey.AddItem("F1")
        cboPPKey.AddItem("F1")

        cboBKey.AddItem("F2")
        cboFKey.AddItem("F2")
        cboPPKey.AddItem("F2")

        cboBKey.AddItem("F3")
        cboFKey.AddItem("F3")
        cboPPKey.AddItem("F3")

        cboBKey.AddItem("F4")
        cboFKey.AddItem("F4")
        cboPPKey.AddItem("F4")

        cboBKey.AddItem("F5")
        cboFKey.AddItem("F5")
        cboPPKey.AddItem("F5")

        cboBKey.AddItem("F6")
        cboFKey.AddItem("F6")
        cboPPKey.AddItem("F6")

        cboBKey.AddItem("F7")
        cboFKey.AddItem("F7")
        cboPPKey.AddItem("F7")

        cboBKey.AddItem("F8")
        cboFKey.AddItem("F8")
        cboPPKey.AddItem("F8")

        cboBKey.AddItem("F9")
        cboFKey.AddItem("F9")
        cboPPKey.AddItem("F9")

        cboBKey.AddItem("F10")
        cboFKey.AddItem("F10")
        cboPPKey.AddItem("F10")

        cboBKey.AddItem("F11")
        cboFKey.AddItem("F11")
        cboPPKey.AddItem("F11")

        cboBKey.AddItem("F12")
        cboFKey.AddItem("F12")
        cboPPKey.AddItem("F12")

        'Set load values
        cboPeddle.Text = pub_SettingsGlobal.sPeddleType
        ' Setting cboPeddle.Text just above raises cboPeddle_TextChanged. Because the text then
        ' equals pub_SettingsGlobal.sPeddleType, no preset prompt appears during load.
        cboDictionary.Text = spellToFromFileName("FROM", pub_SettingsGlobal.sDictionary)

        ' Each checkbox mirrors one Boolean flag, and only Checked and Unchecked are set.
        ' cmdSave_Click reads anything other than Checked as False.
        If pub_SettingsPeddle(0).bShift = True Then
            chkPPShift.CheckState = CheckState.Checked
        Else
            chkPPShift.CheckState = CheckState.Unchecked
        End If

        If pub_SettingsPeddle(0).bCtrl = True Then
            chkPPCtrl.CheckState = CheckState.Checked
        Else
            chkPPCtrl.CheckState = CheckState.Unchecked
        End If

        cboPPKey.Text = pub_SettingsPeddle(0).sKey

        If pub_SettingsPeddle(0).bToggle = True Then
            chkPPToggle.CheckState = CheckState.Checked
        Else
            chkPPToggle.CheckState = CheckState.Unchecked
        End If

        If pub_SettingsPeddle(1).bShift = True Then
            chkBShift.CheckState = CheckState.Checked
        Else
            chkBShift.CheckState = CheckState.Unchecked
        End If

        If pub_SettingsPeddle(1).bCtrl = True Then
            chkBCtrl.CheckState = CheckState.Checked
        Else
            chkBCtrl.CheckState = CheckState.Unchecked
        End If

        cboBKey.Text = pub_SettingsPeddle(1).sKey
        ' The Single values are turned into text with the current culture, the same culture CSng
        ' uses in cmdSave_Click. A value such as 0.5 therefore survives a load and save on the
        ' same machine.
        txtBSingleSkipTime.Text = pub_SettingsPeddle(1).rSingleSkip
        txtBTimeToMultipleSkip.Text = pub_SettingsPeddle(1).rTimeToMultipleSkip
        txtBMultipleSkipTime.Text = pub_SettingsPeddle(1).rMultipleSkipTime
        txtBMultipleSkipInterval.Text = pub_SettingsPeddle(1).rMultipleSkipInterval

        If pub_SettingsPeddle(2).bShift = True Then
            chkFShift.CheckState = CheckState.Checked
        Else
            chkFShift.CheckState = CheckState.Unchecked
        End If

        If pub_SettingsPeddle(2).bCtrl = True Then
            chkFCtrl.CheckState = CheckState.Checked
        Else
            chkFCtrl.CheckState = CheckState.Unchecked
        End If

        cboFKey.Text = pub_SettingsPeddle(2).sKey
        txtFSingleSkipTime.Text = pub_SettingsPeddle(2).rSingleSkip
        txtFTimeToMultipleSkip.Text = pub_SettingsPeddle(2).rTimeToMultipleSkip
        txtFMultipleSkipTime.Text = pub_SettingsPeddle(2).rMultipleSkipTime
        txtFMultipleSkipInterval.Text = pub_SettingsPeddle(2).rMultipleSkipInterval

        ' The two columns are created only when the grid has none. Opening the form again reuses
        ' them instead of adding more.
        If grdAutoCorrect.Columns.Count = 0 Then
            ReDim clmNew(1)
            For iCount = 0 To UBound(clmNew)
                clmNew(iCount) = New C1.Win.C1TrueDBGrid.C1DataColumn
                grdAutoCorrect.Columns.Insert(grdAutoCorrect.Columns.Count, clmNew(iCount))
            Next
            Erase clmNew

            grdAutoCorrect.SetDataBinding()

            'Set Column Caption
            grdAutoCorrect.Columns(0).Caption = "Change From"
            grdAutoCorrect.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
            grdAutoCorrect.Splits(0).DisplayColumns(0).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
            grdAutoCorrect.Splits(0).DisplayColumns(0).AutoSize()

            grdAutoCorrect.Columns(1).Caption = "Change To"
            grdAutoCorrect.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
            grdAutoCorrect.Splits(0).DisplayColumns(1).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
            grdAutoCorrect.Splits(0).DisplayColumns(1).AutoSize()
        End If

        'clear auto spelling correction grid
        If grdAutoCorrect.RowCount > 0 Then
            ' Rows are removed one at a time from the top until none remain. Reloading the file
            ' into a grid that already has rows therefore never duplicates entries.
            Do
                grdAutoCorrect.Delete(0)
            Loop Until grdAutoCorrect.RowCount = 0
        End If

        sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\BRASAZA\EasyTranscription\AutoCorrect.settings"


        If IO.File.Exists(sFileName) Then
            oSR = New IO.StreamReader(sFileName)

            ' Entries are read two lines at a time, from and then to, and joined with ';' into the
            ' single string AddRow takes for both columns. Example: the lines teh and the give the
            ' row teh;the. If the file ends after a from line, ReadLine returns Nothing and the to
            ' column is left empty.
            Do While oSR.Peek() <> -1
                sItem1 = oSR.ReadLine()
                sItem2 = oSR.ReadLine()
                grdAutoCorrect.AddRow(sItem1 & ";" & sItem2)
            Loop

            oSR.Close()
        End If

        ' These run last, after every value is in place. The first tab is shown, and visibility
        ' follows the pedal type that was just loaded.
        tabCongfig.SelectedIndex = 0
        frmSettings_ShowHideForPedalType()
    End Sub
    ''' <summary>
    ''' A key list may not be left empty. Cancelling keeps the focus on the box until a key is
    ''' chosen; the PP and F lists below use the same rule.
    ''' </summary>
    Private Sub cboBKey_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboBKey.Validating
        If cboBKey.Text = "" Then
            MsgBox("This value can not be empty", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        End If

    End Sub

    Private Sub cboPPKey_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboPPKey.Validating
        If cboPPKey.Text = "" Then
            MsgBox("This value can not be empty", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        End If
    End Sub

    Private Sub cboFKey_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboFKey.Validating
        If cboFKey.Text = "" Then
            MsgBox("This value can not be empty", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' This box is checked as the user leaves it. Empty text and the exact text 0 are refused
    ''' first; 0.0 passes that test and goes on to bCheckSingle. Cancelling keeps the focus on the
    ''' box.
    ''' </summary>
    Private Sub txtBSingleSkipTime_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtBSingleSkipTime.Validating
        If txtBSingleSkipTime.Text = "" Then
            MsgBox("This value can not be empty", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        ElseIf txtBSingleSkipTime.Text = "0" Then
            MsgBox("This value can not be equal to zero", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        ElseIf Not bCheckSingle(txtBSingleSkipTime.Text) Then
            MsgBox("This value has to be a number in seconds" & vbNewLine & vbNewLine & _
                   "For example:" & vbNewLine & _
                   "1 = One second" & vbNewLine & _
                   "0.5 = Half a second" & vbNewLine & _
                   "4.5 = Four and a half seconds", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Validation error")
            e.Cancel = True
        End If


    End Sub

    ''' <summary>
    ''' Mono validates every control, shown or not, when a form closes; the checks above run as the
    ''' user leaves a box, as on Windows, so a close before any settings are loaded still closes.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return True
    End Function

#Region " Spell Checking "

    Private Sub cmdDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteRow.Click
        ' Deletes the grid's current row. The count check avoids a delete on an empty grid.
        If grdAutoCorrect.RowCount > 0 Then
            grdAutoCorrect.Delete(grdAutoCorrect.Row)
        End If
    End Sub

#End Region

#Region " Pedal/Key Board Type Changed "
    Private Sub cboPeddle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeddle.TextChanged
        ' Returns at once when the text equals the stored type, which covers the assignment in
        ' frmSettings_Load, or when the box is empty.
        If cboPeddle.Text = pub_SettingsGlobal.sPeddleType Or cboPeddle.Text = "" Then Exit Sub

        ' On No the key fields keep their values. The new type is still stored below, and the
        ' visible controls still change.
        If MsgBox("Change default key settings" & vbNewLine & "From: " & pub_SettingsGlobal.sPeddleType & vbNewLine & "To: " & cboPeddle.Text, _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm Action") = vbYes Then

            ' Example: choosing FS3-P/FS3-M and answering Yes checks Shift and Ctrl for all three
            ' keys and sets the keys P, B and F. IN-USB-2 has no case here, so its key fields are
            ' left as they were and are then hidden.
            Select Case cboPeddle.Text
                Case "KEYBOARD"

                    chkPPShift.CheckState = CheckState.Unchecked
                    chkPPCtrl.CheckState = CheckState.Unchecked
                    chkPPToggle.CheckState = CheckState.Checked
                    cboPPKey.Text = "F10"

                    chkBShift.CheckState = CheckState.Unchecked
                    chkBCtrl.CheckState = CheckState.Unchecked
                    cboBKey.Text = "F11"

                    chkFShift.CheckState = CheckState.Unchecked
                    chkFCtrl.CheckState = CheckState.Unchecked
                    cboFKey.Text = "F12"

                Case "KEYBOARDMEDIA"

                    chkPPShift.CheckState = CheckState.Unchecked
                    chkPPCtrl.CheckState = CheckState.Unchecked
                    chkPPToggle.CheckState = CheckState.Checked
                    cboPPKey.Text = "MEDIA PLAY"

                    chkBShift.CheckState = CheckState.Unchecked
                    chkBCtrl.CheckState = CheckState.Unchecked
                    cboBKey.Text = "MEDIA PREVIOUS"

                    chkFShift.CheckState = CheckState.Unchecked
                    chkFCtrl.CheckState = CheckState.Unchecked
                    cboFKey.Text = "MEDIA NEXT"

                Case "FS3-P/FS3-M"
                    chkPPShift.CheckState = CheckState.Checked
                    chkPPCtrl.CheckState = CheckState.Checked
                    chkPPToggle.CheckState = CheckState.Checked
                    cboPPKey.Text = "P"

                    chkBShift.CheckState = CheckState.Checked
                    chkBCtrl.CheckState = CheckState.Checked
                    cboBKey.Text = "B"

                    chkFShift.CheckState = CheckState.Checked
                    chkFCtrl.CheckState = CheckState.Checked
                    cboFKey.Text = "F"
            End Select
        End If

        ' Stored even when the prompt was declined. Choosing the old type again therefore prompts
        ' again, while choosing the same type twice does not.
        pub_SettingsGlobal.sPeddleType = cboPeddle.Text

        frmSettings_ShowHideForPedalType()
    End Sub
    ''' <summary>
    ''' Called after loading and after every type change. The three keyboard-style types show the
    ''' modifier, key and toggle controls with their labels and lines, and IN-USB-2 hides them. Any
    ''' other text matches no case and leaves visibility as it was. The skip-time boxes are never
    ''' touched here.
    ''' </summary>
    Private Sub frmSettings_ShowHideForPedalType()
        Select Case cboPeddle.Text

            Case "KEYBOARD", "KEYBOARDMEDIA", "FS3-P/FS3-M"
                chkPPShift.Visible = True
                chkPPCtrl.Visible = True
                chkPPToggle.Visible = True
                cboPPKey.Visible = True

                chkBShift.Visible = True
                chkBCtrl.Visible = True
                cboBKey.Visible = True

                chkFShift.Visible = True
                chkFCtrl.Visible = True
                cboFKey.Visible = True

                lblShift.Visible = True
                lblCtrl.Visible = True
                lblKey.Visible = True
                lblPlayPause.Visible = True

                LineShape1.Visible = True
                LineShape2.Visible = True

            Case "IN-USB-2"
                chkPPShift.Visible = False
                chkPPCtrl.Visible = False
                chkPPToggle.Visible = False
                cboPPKey.Visible = False

                chkBShift.Visible = False
                chkBCtrl.Visible = False
                cboBKey.Visible = False

                chkFShift.Visible = False
                chkFCtrl.Visible = False
                cboFKey.Visible = False

                lblShift.Visible = False
                lblCtrl.Visible = False
                lblKey.Visible = False
                lblPlayPause.Visible = False

                LineShape1.Visible = False
                LineShape2.Visible = False
        End Select
    End Sub
#End Region

    Private Sub cmdWebSite_Click(sender As Object, e As EventArgs) Handles cmdWebSite.Click
        ' Opens the address with the system's default handler for web links.
        Process.Start("http://www.vendor-home.example/")
    End Sub

    Private Sub cmdAbout_Click(sender As Object, e As EventArgs) Handles cmdAbout.Click
        ' Shown modally, so the settings form waits until it is closed.
        frmNag.ShowDialog()
    End Sub
End Class
