Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32.SafeHandles
Imports TXTextControl
Imports EasyTranscription.basStrucCode
Imports EasyTranscription.basStruc

''' <summary>
''' Main window, with the media player above the editor. Hotkeys or the USB pedal control playback
''' while the user types.
''' </summary>
Public Class frmMain
    Private pub_tKeyDownStart As Date
    ''' <summary>
    ''' Set while a forward hotkey or pedal is held. The shown code never sets pub_bForward and
    ''' pub_bBack True together.
    ''' </summary>
    Private pub_bForward As Boolean
    Private pub_bBack As Boolean
    ''' <summary>
    ''' Number of repeat skips in the current hold. A value of 0 at release means the press counts
    ''' as a single tap.
    ''' </summary>
    Private pub_iTimerCount As Integer
    Private pub_bDown As Boolean
    Public pub_bNeedToQuit As Boolean
    Private pub_sDocumentFileName As String
    Private pub_iDocumentStreamType As TXTextControl.StreamType

    Public pub_bLicOK As Boolean
    Public pub_sReg As String
    Private MyDeviceManagement As New DeviceManagement                      ' Used to manage devices. 
    Private MyHid As New Hid                                                ' Contains hid device information.
    Private hidHandle As SafeFileHandle                                     ' Handle for the hid.
    Private myDevicePathName As String                                      ' Formatted device pathname of the connected hid.
    Private deviceNotificationHandle As IntPtr                              ' Used to receive device notifications.
    Private hidUsage As String                                              ' Top level collection Usage page and Usage Id.
    Private exclusiveAccess As Boolean = False                              ' Set when the device can't be opened for read/write.
    Private fileStreamdevicedata As FileStream                              ' To read/write to the hid.
    Private txtInputReportBufferSize As String                              ' Number of input buffers reported by the device.
    Private transferInProgress As Boolean = False                           ' True if a read/write is in progress
    Private myDeviceDetected As Boolean                                     ' True if device is detected. False if not detected.


    Public sHID_PedalAttached As String
    Public bHID_PedalEnabled As Boolean = False

    ' Used to find the device.

    Private pub_sVender As String
    Private pub_sProduct As String

    ' Declare some timers to handle Input then Output report exchanges.

    Private tmrReadTimeout As System.Timers.Timer                           ' How long to wait for an input report.
    Private tmrContinuousDataCollect As System.Timers.Timer


    Private tmrHID_SkipControl As System.Timers.Timer
    Private pub_SettingsGlobal As struc_Settings_Global
    ''' <summary>
    ''' Holds one element until struc_Settings_Load fills it. Entries 1 and 2 are used directly, so
    ''' after loading it must hold at least three entries.
    ''' </summary>
    Private pub_SettingsPeddle() As struc_Settings_Peddle = New struc_Settings_Peddle(0) {}

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'set up exit buttons for the software


        If e.CloseReason = CloseReason.UserClosing Then
            Dim sSettingsFileStMusicEasy As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\" & "EasyTranscription.settings"
            If IO.File.Exists(sSettingsFileStMusicEasy) Then
                Dim iPromptReply As Integer = MsgBox("Are you sure you want to exit?", MsgBoxStyle.YesNo, "Confirm Action")
                If iPromptReply = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If


    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cross-thread checks stay off as before. GetInputReportData, which runs on the
        ' read-completion thread, hands the pedal's report to this window's thread with BeginInvoke.
        Control.CheckForIllegalCrossThreadCalls = False
        AxWindowsMediaPlayer1.settings.autoStart = False

        'Set the number decimal separator
        ' Should always be "." for this program

        Dim ci As System.Globalization.CultureInfo
        Dim sCultureName As String = Thread.CurrentThread.CurrentCulture.Name
        ' A fresh CultureInfo is built from the name because the current culture object is
        ' read-only, so its NumberFormat cannot be changed in place.
        ci = New System.Globalization.CultureInfo(sCultureName)

        Dim sSeperator As String = ci.NumberFormat.NumberDecimalSeparator
        If sSeperator = "." Then
            'Everything ok
        Else
            'If it's not then change it
            ci.NumberFormat.NumberDecimalSeparator = "."
            Thread.CurrentThread.CurrentCulture = ci
        End If
        pub_bForward = False
        pub_bBack = False

        Dim iVendorId As Integer
        Dim iProductId As Integer
        sHID_PedalAttached = ""
        iVendorId = Convert.ToInt32("05F3", 16)
        iProductId = Convert.ToInt32("00FF", 16)

        ' The pedal is searched for once at start-up. The vendor and product strings below are
        ' stored only on a match, and ReadAndWriteToDevice parses them back as hex when it
        ' searches again.
        If FindTheHid(iVendorId, iProductId) Then
            ' frmMain_LoadSettings compares this name with the pedal type in the settings, and
            ' pedal polling starts only when the two are equal.
            sHID_PedalAttached = "IN-USB-2"
            myDeviceDetected = True
            pub_sVender = "05F3"
            pub_sProduct = "00FF"

        End If


        ' Polls the pedal every 500 ms. It stays stopped here, and frmMain_LoadSettings enables it
        ' only when the configured pedal was found.
        tmrContinuousDataCollect = New Timers.Timer(500)
        AddHandler tmrContinuousDataCollect.Elapsed, AddressOf OnDataCollect
        tmrContinuousDataCollect.Stop()
        ' Elapsed runs on the form's thread, so OnDataCollect, OnReadTimeout and hid_skipcontrol
        ' can use controls.
        tmrContinuousDataCollect.SynchronizingObject = Me

        ' A read that has not completed 5000 ms after it started counts as a lost device.
        tmrReadTimeout = New System.Timers.Timer(5000)
        AddHandler tmrReadTimeout.Elapsed, AddressOf OnReadTimeout
        tmrReadTimeout.SynchronizingObject = Me
        tmrReadTimeout.Stop()


        ' Repeat timer for a held pedal. A press sets its first tick to the configured hold time,
        ' and that tick switches Interval to the configured repeat interval.
        tmrHID_SkipControl = New System.Timers.Timer(500)
        AddHandler tmrHID_SkipControl.Elapsed, AddressOf hid_skipcontrol
        tmrHID_SkipControl.Stop()
        tmrHID_SkipControl.SynchronizingObject = Me
        'SET DOCUMENT folder 

        Dim sFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\"
        ' A missing application folder is treated as a first run. Start-up continues only if the
        ' licence dialog leaves pub_bLicOK True; otherwise the form closes before any settings are
        ' read.
        If Not IO.Directory.Exists(sFolder) Then
            SplashScreen.Hide()
            pub_bLicOK = False
            frmLicence.ShowDialog()
            If pub_bLicOK = True Then
                IO.Directory.CreateDirectory(sFolder)
            Else
                Me.Close()
                Exit Sub
            End If

        End If
        sFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\"
        If Not IO.Directory.Exists(sFolder) Then
            IO.Directory.CreateDirectory(sFolder)
        End If

        sFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\" & "EasyTranscription.settings"
        If Not IO.File.Exists(sFolder) Then
            SplashScreen.Hide()
            frmSettings.ShowDialog()

        End If
        sFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\" & "EasyTranscription.settings"
        ' If frmSettings closed without the settings file being written, the program exits here.
        If Not IO.File.Exists(sFolder) Then
            Me.Close()
            Exit Sub
        End If

        ' Must run after the timers are created, because it sets tmrContinuousDataCollect.Enabled.
        frmMain_LoadSettings()


        pub_sReg = "ACTIVE"

        Me.Text = "www.dictation-pad.example " & pub_sDocumentFileName

    End Sub

    Private Sub cmdOpenMusic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenMusic.Click
        '---Audio
        If OpenFileDialog.InitialDirectory = "" Then
            OpenFileDialog.InitialDirectory = Microsoft.VisualBasic.FileIO.SpecialDirectories.MyMusic

        End If
        OpenFileDialog.Filter = "Audio Files |*.cda;*.aif;*.aifc;*.aiff;*.wma;*.wmd;*.wmv;*.mp3;*.m3u;*.m4a|All files (*.*)|*.*"

        OpenFileDialog.FilterIndex = 4
        If OpenFileDialog.ShowDialog = DialogResult.OK Then

            AxWindowsMediaPlayer1.URL = OpenFileDialog.FileName
            ' With autoStart off, a newly loaded file waits for the play hotkey or the pedal.
            AxWindowsMediaPlayer1.Ctlcontrols.pause()
        End If
    End Sub

    Private Sub TextControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextControl1.KeyDown

    End Sub

    ''' <summary>
    ''' Any key release ends a hold in progress, not only the release of the hotkey that started it.
    ''' </summary>
    Private Sub TextControl1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextControl1.KeyUp
        pub_bDown = False

        If pub_bForward = True Then
            Timer.Stop()
            pub_bForward = False
            'if iTimerCount=0 then we are clearly not holding down the key 
            If pub_iTimerCount = 0 Then
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rSingleSkip

            End If

        ElseIf pub_bBack = True Then
            Timer.Stop()
            pub_bBack = False
            If pub_iTimerCount = 0 Then
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rSingleSkip


            End If

        End If

    End Sub

    Private Sub cmdOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptions.Click
        frmSettings.ShowDialog()
    End Sub
    Public Sub frmMain_LoadSettings()
        TimerUSB_Hid.Enabled = False

        Dim sSettingsFileStMusicEasy As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\" & "EasyTranscription.settings"
        If IO.File.Exists(sSettingsFileStMusicEasy) = False Then
            Me.Close()
        Else
            struc_Settings_Load(pub_SettingsGlobal, pub_SettingsPeddle, "")

            Dim sAutoCorrectFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\" & "EasyTranscription\" & "AutoCorrect.settings"
            If IO.File.Exists(sAutoCorrectFile) = True Then

                ' AutoCorrect.settings holds pairs of lines: search text, then its replacement.
                ' With an odd line count, the last search text is paired with Nothing, because
                ' ReadLine returns Nothing at end of file.
                Dim objStreamReader As New IO.StreamReader(sAutoCorrectFile)
                ' The list is cleared first, so reloading after the settings dialog replaces the
                ' entries instead of adding to them.
                C1SpellChecker.AutoReplaceList.Clear()
                Do While objStreamReader.Peek <> -1
                    Dim sSearch As String
                    Dim sReplace As String
                    sSearch = objStreamReader.ReadLine
                    sReplace = objStreamReader.ReadLine
                    C1SpellChecker.AutoReplaceList.Add(sSearch, sReplace)

                Loop
                objStreamReader.Close()

            End If

            Select Case pub_SettingsGlobal.sPeddleType
                Case "IN-USB-2"

                    ' sHID_PedalAttached is set only by the start-up search, so a pedal plugged in
                    ' later is not accepted until the program restarts.
                    If pub_SettingsGlobal.sPeddleType <> sHID_PedalAttached Then
                        MsgBox("The foot pedal " & pub_SettingsGlobal.sPeddleType & "  can not be found" & vbNewLine & "Check that it is attached to the computer and restart the program", MsgBoxStyle.Exclamation, "Missing footpedal")
                        bHID_PedalEnabled = False
                        tmrContinuousDataCollect.Enabled = False
                    Else
                        bHID_PedalEnabled = True
                        tmrContinuousDataCollect.Enabled = True
                    End If
            End Select



        End If

    End Sub



    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick

        ' The first tick makes a skip and changes the interval from the hold delay to the repeat
        ' interval. Example with a delay of 1 s, a skip of 2 s and a repeat of 0.5 s: holding for
        ' 2 s ticks at 1.0, 1.5 and 2.0 s and moves 6 s.
        If pub_bForward = True Then
            If pub_iTimerCount = 0 Then

                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rMultipleSkipTime
                Timer.Interval = pub_SettingsPeddle(2).rMultipleSkipInterval * 1000
            Else
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rMultipleSkipTime
            End If
            ' A non-zero count tells TextControl1_KeyUp the hold has already skipped, so no single
            ' skip is added on release.
            pub_iTimerCount = pub_iTimerCount + 1
            lblPlayStatus_Update()


        ElseIf pub_bBack = True Then
            If pub_iTimerCount = 0 Then

                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rMultipleSkipTime
                Timer.Interval = pub_SettingsPeddle(1).rMultipleSkipInterval * 1000
            Else
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rMultipleSkipTime
            End If
            pub_iTimerCount = pub_iTimerCount + 1
            lblPlayStatus_Update()


        End If
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        If TextControl1.Text <> "" Then
            ' DefaultButton2 makes No the default, so pressing Enter does not clear the document.
            Dim iPromptReply As Integer = MsgBox("Are you sure you want to clear the current document?", _
             MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Confirm Action")

            If iPromptReply <> MsgBoxResult.Yes Then Exit Sub

        End If
        TextControl1.ResetContents()
        pub_sDocumentFileName = ""
        Me.Text = "www.dictation-pad.example - " & pub_sDocumentFileName

    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim dlgResult As DialogResult
        Dim settings As New TXTextControl.LoadSettings
        If TextControl1.Text <> "" Then
            Dim iPromptReply As Integer = MsgBox("Are you sure you want to load a document?", _
             MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Confirm Action")

            If iPromptReply = MsgBoxResult.Yes Then
                dlgResult = TextControl1.Load(StreamType.PlainText Or StreamType.RichTextFormat, settings)
            End If

        Else
            dlgResult = TextControl1.Load(StreamType.PlainText Or StreamType.RichTextFormat, settings)

        End If

        ' When the user declines, dlgResult keeps its default value, so the remembered file name
        ' and format are kept.
        If dlgResult = DialogResult.OK Then
            pub_sDocumentFileName = settings.LoadedFile
            pub_iDocumentStreamType = settings.LoadedStreamType
        End If
        Me.Text = "www.dictation-pad.example " & pub_sDocumentFileName

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim settings As New TXTextControl.SaveSettings
        If pub_sDocumentFileName <> "" Then

            Dim iPromptReply As Integer = MsgBox("Save as the same file name?", MsgBoxStyle.YesNo, "Confirm Action")
            ' Yes saves straight to the remembered name in the format it was loaded or last saved
            ' in. No opens the save dialog and remembers the new name and format.
            If iPromptReply = MsgBoxResult.Yes Then
                TextControl1.Save(pub_sDocumentFileName, pub_iDocumentStreamType)
            Else
                TextControl1.Save(StreamType.PlainText Or StreamType.RichTextFormat, settings)
                pub_sDocumentFileName = settings.SavedFile
                pub_iDocumentStreamType = settings.SavedStreamType

            End If

        Else
            TextControl1.Save(StreamType.PlainText Or StreamType.RichTextFormat, settings)
            pub_sDocumentFileName = settings.SavedFile
            pub_iDocumentStreamType = settings.SavedStreamType


        End If
        Me.Text = "www.dictation-pad.example " & pub_sDocumentFileName

    End Sub

    Private Sub cmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCut.Click
        If TextControl1.CanCopy Then
            ' The button click took focus from the editor, so focus is returned before the
            ' clipboard command.
            TextControl1.Focus()
            TextControl1.Cut()
        End If
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        If TextControl1.CanCopy = True Then
            TextControl1.Focus()
            TextControl1.Copy()
        End If
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        If TextControl1.CanPaste = True Then
            TextControl1.Focus()
            TextControl1.Paste()
        End If
    End Sub

    Private Sub cmdSpell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' display the spell check dialog

        Using spellDlg As New C1.Win.C1SpellChecker.C1SpellDialog

            Dim lTextToCompare As String = ""
            ' standardize line breaks
            TextControl1.Save(lTextToCompare, StringStreamType.PlainText)
            lTextToCompare = lTextToCompare.Replace(Chr(13), "")
            ' attach error event handler
            AddHandler spellDlg.ErrorDisplayed, AddressOf dlg_ErrorDisplayed
            ' check the control
            Me.C1SpellChecker.CheckControl(TextControl1, False, spellDlg)

        End Using
    End Sub

    Private Sub dlg_ErrorDisplayed(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As C1.Win.C1SpellChecker.C1SpellDialog = TryCast(sender, C1.Win.C1SpellChecker.C1SpellDialog)
        ' in case you need to access the dialog controls,
        ' for example, to modify the labeling

    End Sub

    Private Sub AxWindowsMediaPlayer1_PositionChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PositionChangeEvent) Handles AxWindowsMediaPlayer1.PositionChange
        lblPlayStatus_Update()
    End Sub

    Private Sub AxWindowsMediaPlayer1_StatusChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxWindowsMediaPlayer1.StatusChange
        lblPlayStatus_Update()
    End Sub

    ''' <summary>
    ''' Called on every position and status change, and once a second while playing. Timerplay runs
    ''' only in the playing state.
    ''' </summary>
    Private Sub lblPlayStatus_Update()
        Dim dTotalTimer As Date
        Dim dCurrentTimer As Date

        'If playing then start the timer off else stop it
        If AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
            Timerplay.Enabled = True
        Else
            Timerplay.Enabled = False

        End If
        'Get the current status
        Dim sStatus() As String = Split(AxWindowsMediaPlayer1.status, ":")
        'Display the current status
        lblPlayStatus.Text = sStatus(0)


        ' Seconds become a Date only for formatting. Under an hour, "m:ss" is used, so 125 s shows
        ' as 2:05; otherwise "h:mm:ss", so 3725 s shows as 1:02:05.
        ' Before any file is loaded there is no current media, and the total shows as 0.
        Dim tspTotalTimer As TimeSpan = TimeSpan.FromSeconds(If(AxWindowsMediaPlayer1.currentMedia Is Nothing, 0, AxWindowsMediaPlayer1.currentMedia.duration))
        dTotalTimer = New Date(tspTotalTimer.Ticks)
        dCurrentTimer = New Date(TimeSpan.FromSeconds(AxWindowsMediaPlayer1.Ctlcontrols.currentPosition).Ticks)

        If dTotalTimer.ToString("HH") = "00" Then
            lblPlayStatus.Text = lblPlayStatus.Text & " : " & dCurrentTimer.ToString("m:ss")

            lblPlayStatus.Text = lblPlayStatus.Text & " of " & dTotalTimer.ToString("m:ss")

        Else

            lblPlayStatus.Text = lblPlayStatus.Text & " : " & dCurrentTimer.ToString("H:mm:ss")

            lblPlayStatus.Text = lblPlayStatus.Text & " of " & dTotalTimer.ToString("h:mm:ss")


        End If

        ' lblPlayStatus is AutoSize, so its width follows the text. It is moved each time to keep
        ' its right edge on the player's right edge.
        lblPlayStatus.Left = AxWindowsMediaPlayer1.Left + AxWindowsMediaPlayer1.Width - lblPlayStatus.Width


    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' When the USB pedal is the configured type, hotkeys are ignored and every key goes to the
        ' normal handling.
        If pub_SettingsGlobal.sPeddleType = "IN-USB-2" Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

        Dim bUseAdditionalKeys As Boolean
        Dim AllSelectedKeys As Keys

        ' Hotkeys act only while the editor has focus.
        If TextControl1.Focused = True Then
            ' Entry 0 is pause/play, 1 is backward and 2 is forward. Entries above 2 are built but
            ' nothing is done with them.
            For j As Integer = 0 To UBound(pub_SettingsPeddle)
                ' The modifiers and the key code are OR'd into one Keys value, because keyData
                ' carries both. If Ctrl is ticked with "F5", the result is Keys.Control Or
                ' Keys.F5, which only Ctrl+F5 matches. With no modifier ticked, plain F5 matches
                ' and Ctrl+F5 does not.
                bUseAdditionalKeys = False
                AllSelectedKeys = Keys.None
                If pub_SettingsPeddle(j).bCtrl = True Then
                    AllSelectedKeys = Keys.Control
                    bUseAdditionalKeys = True
                End If
                If pub_SettingsPeddle(j).bShift = True Then
                    If pub_SettingsPeddle(j).bCtrl = True Then
                        AllSelectedKeys = AllSelectedKeys Or Keys.Shift
                    Else
                        AllSelectedKeys = Keys.Shift
                    End If
                    bUseAdditionalKeys = True
                End If

                Select Case pub_SettingsPeddle(j).sKey
                    Case "Q"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.Q
                        Else
                            AllSelectedKeys = Keys.Q
                        End If
                    Case "W"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.W
                        Else
                            AllSelectedKeys = Keys.W
                        End If
                    Case "E"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.E
                        Else
                            AllSelectedKeys = Keys.E
                        End If
                    Case "R"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.R
                        Else
                            AllSelectedKeys = Keys.R
                        End If
                    Case "T"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.T
                        Else
                            AllSelectedKeys = Keys.T
                        End If
                    Case "Y"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.Y
                        Else
                            AllSelectedKeys = Keys.Y
                        End If
                    Case "U"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.U
                        Else
                            AllSelectedKeys = Keys.U
                        End If
                    Case "I"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.I
                        Else
                            AllSelectedKeys = Keys.I
                        End If
                    Case "O"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.O
                        Else
                            AllSelectedKeys = Keys.O
                        End If
                    Case "P"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.P
                        Else
                            AllSelectedKeys = Keys.P
                        End If
                    Case "A"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.A
                        Else
                            AllSelectedKeys = Keys.A
                        End If
                    Case "S"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.S
                        Else
                            AllSelectedKeys = Keys.S
                        End If
                    Case "D"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.D
                        Else
                            AllSelectedKeys = Keys.D
                        End If

                    Case "F"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F
                        Else
                            AllSelectedKeys = Keys.F
                        End If
                    Case "G"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.G
                        Else
                            AllSelectedKeys = Keys.G
                        End If

                    Case "H"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.H
                        Else
                            AllSelectedKeys = Keys.H
                        End If


                    Case "J"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.J
                        Else
                            AllSelectedKeys = Keys.J
                        End If


                    Case "K"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.K
                        Else
                            AllSelectedKeys = Keys.K
                        End If

                    Case "L"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.L
                        Else
                            AllSelectedKeys = Keys.L
                        End If

                    Case "Z"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.Z
                        Else
                            AllSelectedKeys = Keys.Z
                        End If
                    Case "X"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.X
                        Else
                            AllSelectedKeys = Keys.X
                        End If
                    Case "C"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.C
                        Else
                            AllSelectedKeys = Keys.C
                        End If
                    Case "V"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.V
                        Else
                            AllSelectedKeys = Keys.V
                        End If
                    Case "B"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.B
                        Else
                            AllSelectedKeys = Keys.B
                        End If
                    Case "N"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.N
                        Else
                            AllSelectedKeys = Keys.N
                        End If
                    Case "M"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.M
                        Else
                            AllSelectedKeys = Keys.M
                        End If
                    Case "F1"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F1
                        Else
                            AllSelectedKeys = Keys.F1
                        End If
                    Case "F2"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F2
                        Else
                            AllSelectedKeys = Keys.F2
                        End If
                    Case "F3"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F3
                        Else
                            AllSelectedKeys = Keys.F3
                        End If
                    Case "F4"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F4
                        Else
                            AllSelectedKeys = Keys.F4
                        End If
                    Case "F5"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F5
                        Else
                            AllSelectedKeys = Keys.F5
                        End If
                    Case "F6"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F6
                        Else
                            AllSelectedKeys = Keys.F6
                        End If
                    Case "F7"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F7
                        Else
                            AllSelectedKeys = Keys.F7
                        End If
                    Case "F8"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F8
                        Else
                            AllSelectedKeys = Keys.F8
                        End If
                    Case "F9"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F9
                        Else
                            AllSelectedKeys = Keys.F9
                        End If

                    Case "F10"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F10
                        Else
                            AllSelectedKeys = Keys.F10
                        End If

                    Case "F11"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F11
                        Else
                            AllSelectedKeys = Keys.F11
                        End If

                    Case "F12"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F12
                        Else
                            AllSelectedKeys = Keys.F12
                        End If
                    Case "F13"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F13
                        Else
                            AllSelectedKeys = Keys.F13
                        End If
                    Case "F14"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F14
                        Else
                            AllSelectedKeys = Keys.F14
                        End If
                    Case "F15"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F15
                        Else
                            AllSelectedKeys = Keys.F15
                        End If
                    Case "F16"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F16
                        Else
                            AllSelectedKeys = Keys.F16
                        End If
                    Case "F17"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F17
                        Else
                            AllSelectedKeys = Keys.F17
                        End If
                    Case "F18"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F18
                        Else
                            AllSelectedKeys = Keys.F18
                        End If
                    Case "F19"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F19
                        Else
                            AllSelectedKeys = Keys.F19
                        End If
                    Case "F20"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F20
                        Else
                            AllSelectedKeys = Keys.F20
                        End If
                    Case "F21"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F21
                        Else
                            AllSelectedKeys = Keys.F21
                        End If
                    Case "F22"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F22
                        Else
                            AllSelectedKeys = Keys.F22
                        End If
                    Case "F23"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F23
                        Else
                            AllSelectedKeys = Keys.F23
                        End If
                    Case "F24"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.F24
                        Else
                            AllSelectedKeys = Keys.F24
                        End If
                    Case "MEDIA PLAY"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.MediaPlayPause
                        Else
                            AllSelectedKeys = Keys.MediaPlayPause
                        End If
                    Case "MEDIA NEXT"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.MediaNextTrack
                        Else
                            AllSelectedKeys = Keys.MediaNextTrack
                        End If
                    Case "MEDIA PREVIOUS"
                        If bUseAdditionalKeys = True Then
                            AllSelectedKeys = AllSelectedKeys Or Keys.MediaPreviousTrack
                        Else
                            AllSelectedKeys = Keys.MediaPreviousTrack
                        End If
                    ' An unlisted key name adds no key code, so only the modifier bits or
                    ' Keys.None are left.
                    Case Else


                End Select


                ' Entries 0 to 2 return on a match, so the first of them with the pressed
                ' combination is the only one acted on.
                If AllSelectedKeys = keyData Then
                    Select Case j
                        Case 0 'pause/play
                            If AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                                AxWindowsMediaPlayer1.Ctlcontrols.pause()
                            Else
                                AxWindowsMediaPlayer1.Ctlcontrols.play()
                            End If

                            ' Returning True consumes the key, so the editor never receives it.
                            Return True
                        Case 2 'forward
                            ' Key auto-repeat sends the press again while the key is held. Acting
                            ' only when neither direction is active keeps the hold timing from
                            ' restarting.
                            If pub_bForward = False And pub_bBack = False Then

                                pub_bForward = True
                                pub_bBack = False
                                pub_tKeyDownStart = Now
                                pub_iTimerCount = 0
                                ' The first tick comes after rTimeToMultipleSkip seconds, so 0.5
                                ' gives 500 ms. A release before then leaves the count at 0, and
                                ' TextControl1_KeyUp makes a single skip. The value must come to
                                ' at least 1 ms, because a Windows Forms timer rejects an Interval
                                ' below 1.
                                Timer.Interval = pub_SettingsPeddle(2).rTimeToMultipleSkip * 1000
                                Timer.Start()

                                ' The key is still passed on to the normal handling.
                                Return MyBase.ProcessCmdKey(msg, keyData)
                            Else

                                Return MyBase.ProcessCmdKey(msg, keyData)
                            End If
                        Case 1 'backward
                            If pub_bForward = False And pub_bBack = False Then
                                pub_bForward = False
                                pub_bBack = True
                                pub_tKeyDownStart = Now
                                pub_iTimerCount = 0
                                Timer.Interval = pub_SettingsPeddle(1).rTimeToMultipleSkip * 1000
                                Timer.Start()

                                Return MyBase.ProcessCmdKey(msg, keyData)
                            Else
                                Return MyBase.ProcessCmdKey(msg, keyData)
                            End If
                        Case Else
                    End Select


                End If

            Next
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function


    Private Sub Timerplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timerplay.Tick
        lblPlayStatus_Update()
    End Sub

    Private Sub cmdUnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnDo.Click
        If TextControl1.CanUndo Then
            TextControl1.Focus()
            TextControl1.Undo()
        End If
    End Sub

    Private Sub cmdReDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReDo.Click
        If TextControl1.CanRedo Then
            TextControl1.Focus()
            TextControl1.Redo()
        End If
    End Sub


    Private Sub TextControl1_TextContextMenuOpening(ByVal sender As Object, ByVal e As TXTextControl.TextContextMenuEventArgs) Handles TextControl1.TextContextMenuOpening
        If IsNothing(e.TextContextMenu) = False Then
            ' With exactly ten items, the two at index 8 and 9 are removed. The second RemoveAt(8)
            ' removes the item that moved down from index 9.
            If e.TextContextMenu.Items.Count = 10 Then
                e.TextContextMenu.Items.RemoveAt(8)
                e.TextContextMenu.Items.RemoveAt(8)


            End If
        End If
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        TextControl1.PrintPreview(TextControl1.Name)
    End Sub

#Region "HID Pedal"


    Private Function FindTheHid(ByVal myVendorID As Integer, ByVal myProductID As Integer) As Boolean

        'Use a series of API calls to find a HID with a specified Vendor ID and Product ID
        'if it's connected to the system.  

        Dim devicePathName(127) As String
        Dim success As Boolean
        Dim flagFound As Boolean
        Dim myGuid As System.Guid
        Dim ReadBuffer() As Byte = Nothing
        Dim result As Boolean
        Dim WriteBuffer() As Byte = Nothing
        Dim MemberIndex As Integer

        Try
            ' Initialize the flag and counter.

            flagFound = False
            MemberIndex = 0

            ' Get the GUID for all system HIDs.
            Hid.HidD_GetHidGuid(myGuid)

            ' Fill an array with the device path names of all attached HIDs.
            success = MyDeviceManagement.FindDeviceFromGuid(myGuid, devicePathName)


            ' If there is at least one HID, attempt to read the Vendor ID and Product ID
            ' of each device until there is a match or all devices have been examined.

            If success Then
                Do
                    ' ***
                    ' API function: CreateFile

                    ' Purpose: Retrieves a handle to the device.

                    ' Accepts:
                    '   1.  A device path name returned by SetupDiGetDeviceInterfaceDetail
                    '   2.  The type of access requested 
                    '   3.  FILE_SHARE attributes to allow other processes to access the device
                    '   4.  A Security structure or IntPtr.Zero. 
                    '   5.  A creation disposition value. Use OPEN_EXISTING for devices.
                    '   6.  Flags and attributes for files. Not used for devices.
                    '   7.  Handle to a template file. Not used.

                    ' Returns: a handle without read or write access. 
                    ' This enables obtaining information about all HIDs, even system
                    ' keyboards and mice. 
                    ' Separate handles are used for reading and writing.
                    ' ***

                    hidHandle = FileIO.CreateFile(devicePathName(MemberIndex), CType(0, UInteger), _
                        FileIO.FILE_SHARE_READ Or FileIO.FILE_SHARE_WRITE, _
                        IntPtr.Zero, FileIO.OPEN_EXISTING, 0, 0)

                    ' An invalid handle is probably a mouse, keyboard, or other device that's open
                    ' exclusively. In that case move on to the next item.
                    If Not hidHandle.IsInvalid Then

                        ' The handle is valid. 
                        ' Now you can retrieve attributes such as Vendor ID and Product ID.

                        ' Set the Size property of DeviceAttributes to the number of bytes in the structure.
                        MyHid.DeviceAttributes.Size = Marshal.SizeOf(MyHid.DeviceAttributes)

                        ' ***
                        ' API function: HidD_GetAttributes

                        ' Purpose: retrieves a HIDD_ATTRIBUTES structure containing the Vendor ID, 
                        ' Product ID, and Product Version Number for a device.

                        ' Accepts:
                        '   A handle returned by CreateFile.
                        '   A pointer to receive a HIDD_ATTRIBUTES structure.

                        ' Returns: True on success, False on failure.
                        ' ***

                        result = Hid.HidD_GetAttributes(hidHandle, MyHid.DeviceAttributes)

                        If result Then
                            ' Match on both the Vendor ID and the Product ID.
                            If ((MyHid.DeviceAttributes.VendorID = myVendorID) And (MyHid.DeviceAttributes.ProductID = myProductID)) Then
                                flagFound = True
                                ' On a match the handle stays open, because GetDeviceCapabilities
                                ' and GetInputReportBufferSize use it below.
                                myDevicePathName = devicePathName(MemberIndex)


                            Else
                                ' The vendorID and/or productID don't match.
                                flagFound = False

                                ' Close the handle and continue looking.
                                hidHandle.Close()
                            End If
                        Else

                            ' There was a problem in retrieving the information.
                            ' Close the handle and continue looking.
                            hidHandle.Close()
                        End If
                    End If

                    MemberIndex = MemberIndex + 1

                    ' Keep looking until we find the device or there are no devices left to examine.
                Loop Until (flagFound = True) Or (MemberIndex = devicePathName.Length)
            End If

            If flagFound Then
                result = MyDeviceManagement.RegisterForDeviceNotifications(myDevicePathName, Me.Handle, myGuid, deviceNotificationHandle)

                ' ***
                ' API function: HidP_GetCaps

                ' Purpose: find out a device's capabilities. 

                ' Accepts:
                '   A handle returned by CreateFile.
                '   A pointer to a HIDP_CAPS structure.

                ' Returns: True on success, False on failure.
                ' ***

                MyHid.Capabilities = MyHid.GetDeviceCapabilities(hidHandle)

                ' result now holds the outcome of the notification registration. The buffer size
                ' and the read/write handle are set up only if it succeeded, while FindTheHid
                ' still returns True for a found device.
                If result Then
                    hidUsage = MyHid.GetHidUsage(MyHid.Capabilities)

                    GetInputReportBufferSize()


                    ' ***
                    ' Close the device handle.
                    ' ***

                    hidHandle.Close()

                    '  ***
                    '  Get a handle to the device that's used to read from and write to the device.
                    '  Shared access is required even if you write to the device as
                    '  Windows 2000 obtains information about the device using a read request. 
                    ' ***

                    hidHandle = FileIO.CreateFile(myDevicePathName, FileIO.GENERIC_READ + FileIO.GENERIC_WRITE, _
                       FileIO.FILE_SHARE_READ + FileIO.FILE_SHARE_WRITE, IntPtr.Zero, FileIO.OPEN_EXISTING, 0, 0)

                    ' If the handle is valid, the device is not locked by the the system.
                    If hidHandle.IsInvalid Then
                        ' The device was found but could not be opened for reading and writing, so
                        ' no FileStream is created.
                        exclusiveAccess = True
                    Else

                        If MyHid.Capabilities.InputReportByteLength > 0 Then

                            ' (If the device is an input device or has an interrupt IN endpoint, there is an input report.) 

                            Array.Resize(ReadBuffer, MyHid.Capabilities.InputReportByteLength)
                            ' The stream's buffer holds exactly one input report. It is opened
                            ' with isAsync False, so BeginRead completes on a worker thread.
                            fileStreamdevicedata = New FileStream(hidHandle, FileAccess.ReadWrite, ReadBuffer.Length, False)

                        End If

                        If MyHid.Capabilities.OutputReportByteLength > 0 Then

                            ' (If the device is an output device or has an interrupt OUT endpoint, 
                            ' there is an output report.) 

                            Array.Resize(WriteBuffer, MyHid.Capabilities.OutputReportByteLength)

                        End If

                        MyHid.FlushQueue(hidHandle)
                    End If
                End If

            End If

            FindTheHid = flagFound

        Catch ex As Exception

            ' Errors are shown to the user and then rethrown to the caller.
            Hid.DisplayException(Name, ex)
            Throw

        End Try

    End Function

    Private Sub GetInputReportBufferSize()

        '
        ' ***
        ' API function: HidD_GetNumInputBuffers

        ' Purpose: retrieves the number of input reports the host can store.

        ' Accepts:
        '   A handle returned by CreateFile.
        '   A pointer to an integer.

        ' Returns: True on success, False on failure.
        ' ***
        '

        Dim numberOfInputBuffers As Int32

        Try

            MyHid.GetNumberOfInputBuffers(hidHandle, numberOfInputBuffers)

            ' The count is stored as text.
            txtInputReportBufferSize = numberOfInputBuffers

        Catch ex As Exception

            Hid.DisplayException(Name, ex)
            Throw

        End Try


    End Sub

    Private Sub OnDataCollect(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Start a new read unless one is already in progress.
        Try
            ' A read started by an earlier tick may still be pending, so no new read starts until
            ' GetInputReportData clears the flag.
            If transferInProgress = False Then
                ReadAndWriteToDevice()
            End If
        Catch ex As Exception

            Hid.DisplayException(Name, ex)
            Throw

        End Try


    End Sub

    ''' <summary>
    ''' Fires when a read has not finished within 5000 ms. CloseCommunications leaves
    ''' myDeviceDetected False, so the next ReadAndWriteToDevice call searches for the device again.
    ''' </summary>
    Private Sub OnReadTimeout(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Timed out waiting for the device to provide input data

        ' Close communications with the device and tidy up.

        CloseCommunications()
        transferInProgress = False


        tmrReadTimeout.Stop()

    End Sub

    Private Sub ReadAndWriteToDevice()
        Try
            ' If the device hasn't been detected, was removed, or timed out on a previous attempt
            ' to access it, look for the device.
            If myDeviceDetected = False Then
                ' Rediscovery uses the hex strings stored at start-up.
                myDeviceDetected = FindTheHid(Convert.ToInt32(pub_sVender, 16), Convert.ToInt32(pub_sProduct, 16))
            End If
            If myDeviceDetected Then
                ' Try to read from the device.
                ExchangeInputAndOutputReports()

            End If
        Catch ex As Exception
            Dim theName As String = Me.Name
            Hid.DisplayException(theName, ex)
            Throw

        End Try

    End Sub

    Private Sub ExchangeInputAndOutputReports()
        ' To exchange reports, you must communicate with the device 
        ' using overlapped I/O.
        ' Overlapped I/O prevents reads and writes from blocking other activity.

        ' The code in this application uses an asynchronous read
        ' from the device.

        Dim ReadBuffer() As Byte = Nothing
        Dim WriteBuffer() As Byte = Nothing

        Try
            Dim result As Boolean = False

            If Not hidHandle.IsInvalid Then

                result = False

                ' If the device can return an Input report, read an Input report from the device.
                ' Before reading an Input report, verify that the Input report length > 0.

                If MyHid.Capabilities.InputReportByteLength > 0 Then

                    Array.Resize(ReadBuffer, MyHid.Capabilities.InputReportByteLength)

                    Dim iResult As System.IAsyncResult = Nothing

                    ' Set before the read starts, so a poll tick arriving meanwhile does not start
                    ' a second read.
                    transferInProgress = True

                    ' tmrReadTimeout is used to end waiting for the device to respond to the 
                    ' read request.

                    tmrReadTimeout.Start()

                    ' Read a report. When complete, GetInputReportData executes.
                    ' ReadBuffer is preconfigured as an array of one report's length.

                    If fileStreamdevicedata.CanRead Then
                        ' ReadBuffer is passed as the state object, so the callback gets the same
                        ' array that received the data.
                        fileStreamdevicedata.BeginRead(ReadBuffer, 0, _
                         ReadBuffer.Length, AddressOf GetInputReportData, ReadBuffer)
                    Else
                        ' Windows recycled the handle. Close communications with the device and tidy up.
                        CloseCommunications()

                    End If
                End If
            End If

        Catch ex As Exception

            Hid.DisplayException(Name, ex)
            Throw

        End Try

    End Sub

    Private Sub CloseCommunications()

        ' The user unplugged the device or another error occurred.  
        ' Close the handle and set the device found flag to false 
        ' so the application can attempt to rediscover the device.

        If fileStreamdevicedata IsNot Nothing Then
            fileStreamdevicedata.Close()
        End If

        If (hidHandle IsNot Nothing) And Not (hidHandle.IsInvalid) Then
            hidHandle.Close()
        End If

        ' Cleared so that ReadAndWriteToDevice searches for the device on the next poll.
        myDeviceDetected = False

    End Sub

    ''' <summary>
    ''' Completion callback of BeginRead. It runs on the thread that finishes the read, not through
    ''' a timer's SynchronizingObject, so it hands the report to the window's thread.
    ''' </summary>
    Private Sub GetInputReportData(ByVal ar As IAsyncResult)

        ' Retrieve the information from the Input report.

        ' Used to specify indices of Report data. For example, data(0)
        ' is the first byte of Report data.
        Dim i As Integer

        Dim sTemp As String

        Dim readBuffer() As Byte = Nothing

        Try

            readBuffer = CType(ar.AsyncState, Byte())
            ' If the read failed, EndRead throws before the timeout is stopped, so OnReadTimeout
            ' later closes the device.
            fileStreamdevicedata.EndRead(ar)
            tmrReadTimeout.Stop()

            If ar.IsCompleted Then

                sTemp = ""
                ' Index 0 is skipped because a Windows HID read puts the report ID in the first
                ' byte. The remaining bytes are joined as two-digit hex with no separator, so a
                ' report {00, 01, 00} becomes "0100".
                For i = 1 To UBound(readBuffer)
                    sTemp = sTemp + String.Format("{0:X2} ", (readBuffer(i))).Trim

                Next

                ' The report is handled on the window's thread, where the timers' handlers also
                ' read and change the pedal flags and count.
                BeginInvoke(Sub()
                    ' Each report is the whole pedal state. Any pattern other than the three
                    ' single-pedal values, including all bytes zero, takes the release branch.
                    Select Case sTemp
                        Case "0100"

                            ' This mirrors a backward hotkey press. The direction flags and a zero
                            ' count let hid_skipcontrol and the release branch share the hold logic of
                            ' the keyboard path. Playback runs while the pedal is down.
                            pub_bForward = False
                            pub_bBack = True
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                            pub_tKeyDownStart = Now
                            pub_iTimerCount = 0
                            tmrHID_SkipControl.Interval = pub_SettingsPeddle(1).rTimeToMultipleSkip * 1000
                            tmrHID_SkipControl.Start()



                        Case "0200"
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                        Case "0400"

                            pub_bForward = True
                            pub_bBack = False
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                            pub_tKeyDownStart = Now
                            pub_iTimerCount = 0
                            tmrHID_SkipControl.Interval = pub_SettingsPeddle(2).rTimeToMultipleSkip * 1000
                            tmrHID_SkipControl.Start()

                        ' On release, playback pauses. A count still at 0 means the skip timer never
                        ' fired, so the press counts as a tap and one rSingleSkip jump is made.
                        Case Else
                            AxWindowsMediaPlayer1.Ctlcontrols.pause()
                            If pub_bForward = True Then
                                tmrHID_SkipControl.Stop()

                                pub_bForward = False
                                If pub_iTimerCount = 0 Then
                                    AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                                                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rSingleSkip
                                End If
                            ElseIf pub_bBack = True Then
                                tmrHID_SkipControl.Stop()

                                pub_bBack = False
                                If pub_iTimerCount = 0 Then
                                    AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                                                    AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rSingleSkip
                                End If
                            End If


                    End Select
                End Sub)

            End If

            ' Cleared here and by OnReadTimeout. OnDataCollect starts no new read until then.
            transferInProgress = False

        Catch ex As Exception

            ' No caller is left to catch an error on the thread that finished the read, so it is
            ' only shown. When EndRead failed, the read timeout is still running and closes the
            ' device.
            Hid.DisplayException(Name, ex)

        End Try
    End Sub
    ''' <summary>
    ''' Pedal counterpart of Timer_Tick, driven by tmrHID_SkipControl. The release branch of
    ''' GetInputReportData reads the same count.
    ''' </summary>
    Private Sub hid_skipcontrol(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        If pub_bForward = True Then
            If pub_iTimerCount = 0 Then

                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rMultipleSkipTime
                ' From here on the timer fires at the repeat interval; the first tick came after
                ' whatever Interval the timer held when it was started.
                tmrHID_SkipControl.Interval = pub_SettingsPeddle(2).rMultipleSkipInterval * 1000
            Else
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition + pub_SettingsPeddle(2).rMultipleSkipTime
            End If
            pub_iTimerCount = pub_iTimerCount + 1
            lblPlayStatus_Update()


        ElseIf pub_bBack = True Then
            If pub_iTimerCount = 0 Then

                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rMultipleSkipTime
                tmrHID_SkipControl.Interval = pub_SettingsPeddle(1).rMultipleSkipInterval * 1000
            Else
                AxWindowsMediaPlayer1.Ctlcontrols.currentPosition =
                       AxWindowsMediaPlayer1.Ctlcontrols.currentPosition - pub_SettingsPeddle(1).rMultipleSkipTime
            End If
            pub_iTimerCount = pub_iTimerCount + 1
            lblPlayStatus_Update()


        End If
    End Sub

#End Region

End Class
