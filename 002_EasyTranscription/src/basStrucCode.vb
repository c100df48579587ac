''' <summary>
''' Reads and writes the program's settings as a plain text file at a fixed path under the user's
''' local application data folder, one value per line: version, pedal type and dictionary file, then
''' eight lines for each of three pedals. struc_Settings_Load fills the passed global structure and
''' the three-element pedal array, either from that file or, when it is absent, from defaults chosen
''' by the pedal type passed in. struc_Settings_Save writes the same fields back in the identical
''' order, so a field added to one must be added to the other at the same position. The remaining
''' routines support settings screens: a numeric check for typed values, filling a pedal-type combo,
''' and translating spell dictionary file names to display names and back.
''' </summary>
Module basStrucCode
    ''' <summary>
    ''' ReDim Preserve always leaves exactly three pedal elements, keeping values already in indexes
    ''' 0 to 2 and dropping any beyond. Neither branch creates the folder or writes the file; only
    ''' struc_Settings_Save persists anything. sInitialPedel matters only when the file is missing.
    ''' Its default empty string matches no Case, so each pedal's shift, ctrl, key and toggle keep
    ''' whatever they held before the call (default values for newly added elements), while the skip
    ''' values are still set.
    ''' </summary>
    Public Sub struc_Settings_Load(ByRef strucSettingsGlobal As basStruc.struc_Settings_Global, _
                                   ByRef strucSettingsPeddle() As basStruc.struc_Settings_Peddle, _
                                   Optional sInitialPedel As String = "")
        'Redim for 3 peddles (global redim for more than 1 peddle)
        ReDim Preserve strucSettingsPeddle(2)

        'Check if settings files exists
        Dim sFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\EasyTranscription\EasyTranscription.settings"

        ' Created only in the branch where the file exists, so the missing-file path never opens
        ' anything.
        Dim objStreamReader As IO.StreamReader
        ' Holds each Y/N line until it is turned into a Boolean.
        Dim sTemp As String

        'If not, use default items
        If Not (IO.File.Exists(sFile)) Then
            'File Version
            strucSettingsGlobal.sVersion = "1"

            'Pedal type
            strucSettingsGlobal.sPeddleType = sInitialPedel

            'Dict language
            strucSettingsGlobal.sDictionary = "C1Spell_en-GB.dct"

            'Peddle 1
            'Defaults
            Select Case sInitialPedel
                ' KEYBOARD binds the three pedals to F10, F11 and F12; across the first three
                ' types only pedal 1 gets bToggle True.
                Case "KEYBOARD"
                    strucSettingsPeddle(0).bShift = False
                    strucSettingsPeddle(0).bCtrl = False
                    strucSettingsPeddle(0).sKey = "F10"
                    strucSettingsPeddle(0).bToggle = True
                Case "KEYBOARDMEDIA"
                    strucSettingsPeddle(0).bShift = False
                    strucSettingsPeddle(0).bCtrl = False
                    strucSettingsPeddle(0).sKey = "MEDIA PLAY"
                    strucSettingsPeddle(0).bToggle = True
                ' The FS3 types send Ctrl+Shift with one letter per pedal: P, B and F for pedals
                ' 1, 2 and 3.
                Case "FS3-P/FS3-M"
                    strucSettingsPeddle(0).bShift = True
                    strucSettingsPeddle(0).bCtrl = True
                    strucSettingsPeddle(0).sKey = "P"
                    strucSettingsPeddle(0).bToggle = True
                ' IN-USB-2 gets no key, no modifiers and no toggle on any of the three pedals.
                Case "IN-USB-2"
                    strucSettingsPeddle(0).bShift = False
                    strucSettingsPeddle(0).bCtrl = False
                    strucSettingsPeddle(0).sKey = ""
                    strucSettingsPeddle(0).bToggle = False
            End Select
            ' Skip values sit outside the Select, so they are applied for every pedal type,
            ' including an unmatched one; pedal 1 gets zero for all four.
            strucSettingsPeddle(0).rSingleSkip = 0
            strucSettingsPeddle(0).rTimeToMultipleSkip = 0
            strucSettingsPeddle(0).rMultipleSkipTime = 0
            strucSettingsPeddle(0).rMultipleSkipInterval = 0

            'Peddle 2
            'Defaults
            Select Case sInitialPedel
                Case "KEYBOARD"
                    strucSettingsPeddle(1).bShift = False
                    strucSettingsPeddle(1).bCtrl = False
                    strucSettingsPeddle(1).sKey = "F11"
                    strucSettingsPeddle(1).bToggle = False
                Case "KEYBOARDMEDIA"
                    strucSettingsPeddle(1).bShift = False
                    strucSettingsPeddle(1).bCtrl = False
                    strucSettingsPeddle(1).sKey = "MEDIA PREVIOUS"
                    strucSettingsPeddle(1).bToggle = False
                Case "FS3-P/FS3-M"
                    strucSettingsPeddle(1).bShift = True
                    strucSettingsPeddle(1).bCtrl = True
                    strucSettingsPeddle(1).sKey = "B"
                    strucSettingsPeddle(1).bToggle = False
                Case "IN-USB-2"
                    strucSettingsPeddle(1).bShift = False
                    strucSettingsPeddle(1).bCtrl = False
                    strucSettingsPeddle(1).sKey = ""
                    strucSettingsPeddle(1).bToggle = False
            End Select
            ' Pedals 2 and 3 share the same skip defaults, 5, 0.5, 10 and 0.5, in the order single
            ' skip, time to multiple skip, multiple skip time, interval.
            strucSettingsPeddle(1).rSingleSkip = 5
            strucSettingsPeddle(1).rTimeToMultipleSkip = 0.5
            strucSettingsPeddle(1).rMultipleSkipTime = 10
            strucSettingsPeddle(1).rMultipleSkipInterval = 0.5

            'Peddle 3
            'Defaults
            Select Case sInitialPedel
                Case "KEYBOARD"
                    strucSettingsPeddle(2).bShift = False
                    strucSettingsPeddle(2).bCtrl = False
                    strucSettingsPeddle(2).sKey = "F12"
                    strucSettingsPeddle(2).bToggle = False
                Case "KEYBOARDMEDIA"
                    strucSettingsPeddle(2).bShift = False
                    strucSettingsPeddle(2).bCtrl = False
                    strucSettingsPeddle(2).sKey = "MEDIA NEXT"
                    strucSettingsPeddle(2).bToggle = False
                Case "FS3-P/FS3-M"
                    strucSettingsPeddle(2).bShift = True
                    strucSettingsPeddle(2).bCtrl = True
                    strucSettingsPeddle(2).sKey = "F"
                    strucSettingsPeddle(2).bToggle = False
                Case "IN-USB-2"
                    strucSettingsPeddle(2).bShift = False
                    strucSettingsPeddle(2).bCtrl = False
                    strucSettingsPeddle(2).sKey = ""
                    strucSettingsPeddle(2).bToggle = False
            End Select
            strucSettingsPeddle(2).rSingleSkip = 5
            strucSettingsPeddle(2).rTimeToMultipleSkip = 0.5
            strucSettingsPeddle(2).rMultipleSkipTime = 10
            strucSettingsPeddle(2).rMultipleSkipInterval = 0.5
        Else
            ' Opened before Try, so if opening throws there is no reader and Finally is not
            ' reached; once opened, Finally always closes it.
            objStreamReader = New IO.StreamReader(sFile)
            Try
                'File Version
                strucSettingsGlobal.sVersion = objStreamReader.ReadLine()

                ' Only version "1" is understood; any other first line, or an empty file where
                ' ReadLine returns Nothing, leaves sVersion holding that value and every other
                ' field untouched, with no defaults applied.
                If (strucSettingsGlobal.sVersion = "1") Then
                    'Pedal type
                    strucSettingsGlobal.sPeddleType = objStreamReader.ReadLine()

                    'Dictionary language
                    strucSettingsGlobal.sDictionary = objStreamReader.ReadLine()

                    'Peddle 1
                    'Shift
                    sTemp = objStreamReader.ReadLine()
                    ' Only a line equal to "Y" gives True; "N", any other text, or Nothing from
                    ' reading past the end of a short file gives False.
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(0).bShift = True
                    Else
                        strucSettingsPeddle(0).bShift = False
                    End If

                    'Ctrl
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(0).bCtrl = True
                    Else
                        strucSettingsPeddle(0).bCtrl = False
                    End If

                    'Key
                    strucSettingsPeddle(0).sKey = objStreamReader.ReadLine()

                    'Toggle
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(0).bToggle = True
                    Else
                        strucSettingsPeddle(0).bToggle = False
                    End If

                    'Single skip
                    strucSettingsPeddle(0).rSingleSkip = objStreamReader.ReadLine()

                    'Multiple skip time
                    strucSettingsPeddle(0).rTimeToMultipleSkip = objStreamReader.ReadLine()

                    'Time multiple skip lasts
                    strucSettingsPeddle(0).rMultipleSkipTime = objStreamReader.ReadLine()

                    'Multiple skip interval
                    strucSettingsPeddle(0).rMultipleSkipInterval = objStreamReader.ReadLine()

                    'Peddle 2
                    'Shift
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(1).bShift = True
                    Else
                        strucSettingsPeddle(1).bShift = False
                    End If

                    'Ctrl
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(1).bCtrl = True
                    Else
                        strucSettingsPeddle(1).bCtrl = False
                    End If

                    'Key
                    strucSettingsPeddle(1).sKey = objStreamReader.ReadLine()

                    'Toggle
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(1).bToggle = True
                    Else
                        strucSettingsPeddle(1).bToggle = False
                    End If

                    'Single skip
                    strucSettingsPeddle(1).rSingleSkip = objStreamReader.ReadLine()

                    'Multiple skip time
                    strucSettingsPeddle(1).rTimeToMultipleSkip = objStreamReader.ReadLine()

                    'Time multiple skip lasts
                    strucSettingsPeddle(1).rMultipleSkipTime = objStreamReader.ReadLine()

                    'Multiple skip interval
                    strucSettingsPeddle(1).rMultipleSkipInterval = objStreamReader.ReadLine()

                    'Peddle 3
                    'Shift
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(2).bShift = True
                    Else
                        strucSettingsPeddle(2).bShift = False
                    End If

                    'Ctrl
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(2).bCtrl = True
                    Else
                        strucSettingsPeddle(2).bCtrl = False
                    End If

                    'Key
                    strucSettingsPeddle(2).sKey = objStreamReader.ReadLine()

                    'Toggle
                    sTemp = objStreamReader.ReadLine()
                    If (sTemp = "Y") Then
                        strucSettingsPeddle(2).bToggle = True
                    Else
                        strucSettingsPeddle(2).bToggle = False
                    End If

                    'Single skip
                    strucSettingsPeddle(2).rSingleSkip = objStreamReader.ReadLine()

                    'Multiple skip time
                    strucSettingsPeddle(2).rTimeToMultipleSkip = objStreamReader.ReadLine()

                    'Time multiple skip lasts
                    strucSettingsPeddle(2).rMultipleSkipTime = objStreamReader.ReadLine()

                    'Multiple skip interval
                    strucSettingsPeddle(2).rMultipleSkipInterval = objStreamReader.ReadLine()
                End If
            Finally
                ' Runs even when a line fails to go into a pedal field, so the file is not left
                ' open when Save later deletes and rewrites it.
                objStreamReader.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes 27 lines, 3 global lines then 8 for each pedal at indexes 0, 1 and 2, in the exact
    ''' order struc_Settings_Load reads them. The array must hold at least three elements. The
    ''' target folder must already exist, since nothing here creates it.
    ''' </summary>
    Public Sub struc_Settings_Save(ByRef strucSettingsGlobal As basStruc.struc_Settings_Global, ByRef strucSettingsPeddle() As basStruc.struc_Settings_Peddle)
        'Check if settings files exists
        Dim sFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\BRASAZA\EasyTranscription\EasyTranscription.settings"

        'Remove File if it exists
        If (IO.File.Exists(sFile)) Then
            ' The file is recreated from scratch, so only the lines written below end up in it.
            IO.File.Delete(sFile)
        End If

        ' Every later WriteLine goes through this writer, and the file is only complete once it is
        ' closed at the end.
        Dim objStreamWriter As New IO.StreamWriter(sFile)

        'File Version
        objStreamWriter.WriteLine(strucSettingsGlobal.sVersion)

        'Pedal type
        objStreamWriter.WriteLine(strucSettingsGlobal.sPeddleType)

        'Dict language
        objStreamWriter.WriteLine(strucSettingsGlobal.sDictionary)

        'Peddle 1
        'Shift
        If (strucSettingsPeddle(0).bShift = True) Then
            ' Booleans are stored as "Y" or "N", the same letter Load tests for, so only "Y" reads
            ' back as True.
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Ctrl
        If (strucSettingsPeddle(0).bCtrl = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Key
        objStreamWriter.WriteLine(strucSettingsPeddle(0).sKey)

        'Toggle
        If (strucSettingsPeddle(0).bToggle = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Single skip
        objStreamWriter.WriteLine(strucSettingsPeddle(0).rSingleSkip)

        'Multiple skip time
        objStreamWriter.WriteLine(strucSettingsPeddle(0).rTimeToMultipleSkip)

        'Time multiple skip lasts
        objStreamWriter.WriteLine(strucSettingsPeddle(0).rMultipleSkipTime)

        'Multiple skip interval
        objStreamWriter.WriteLine(strucSettingsPeddle(0).rMultipleSkipInterval)

        'Peddle 2
        'Shift
        If (strucSettingsPeddle(1).bShift = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Ctrl
        If (strucSettingsPeddle(1).bCtrl = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Key
        objStreamWriter.WriteLine(strucSettingsPeddle(1).sKey)

        'Toggle
        If (strucSettingsPeddle(1).bToggle = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Single skip
        objStreamWriter.WriteLine(strucSettingsPeddle(1).rSingleSkip)

        'Multiple skip time
        objStreamWriter.WriteLine(strucSettingsPeddle(1).rTimeToMultipleSkip)

        'Time multiple skip lasts
        objStreamWriter.WriteLine(strucSettingsPeddle(1).rMultipleSkipTime)

        'Multiple skip interval
        objStreamWriter.WriteLine(strucSettingsPeddle(1).rMultipleSkipInterval)

        'Peddle 3
        'Shift
        If (strucSettingsPeddle(2).bShift = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Ctrl
        If (strucSettingsPeddle(2).bCtrl = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Key
        objStreamWriter.WriteLine(strucSettingsPeddle(2).sKey)

        'Toggle
        If (strucSettingsPeddle(2).bToggle = True) Then
            objStreamWriter.WriteLine("Y")
        Else
            objStreamWriter.WriteLine("N")
        End If

        'Single skip
        objStreamWriter.WriteLine(strucSettingsPeddle(2).rSingleSkip)

        'Multiple skip time
        objStreamWriter.WriteLine(strucSettingsPeddle(2).rTimeToMultipleSkip)

        'Time multiple skip lasts
        objStreamWriter.WriteLine(strucSettingsPeddle(2).rMultipleSkipTime)

        'Multiple skip interval
        objStreamWriter.WriteLine(strucSettingsPeddle(2).rMultipleSkipInterval)

        'Close file
        objStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the trimmed text converts with CDbl, False when that conversion throws.
    ''' Example: " 2.5 " gives True, while "abc" or "" gives False; a Nothing value also gives False
    ''' because Trim throws inside the Try.
    ''' </summary>
    Public Function bCheckSingle(ByVal sValue As String) As Boolean
        bCheckSingle = True
        Try
            ' rTemp exists only to force the conversion; its value is discarded.
            Dim rTemp As Single = CDbl(sValue.Trim)
        Catch ex As Exception
            bCheckSingle = False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the list on each call; clearing first keeps entries from doubling when it is called
    ''' again.
    ''' </summary>
    Public Sub cboPedalLoad(ByRef cbo As C1.Win.C1List.C1Combo)
        cbo.ClearItems()
        cbo.ColumnHeaders = False
        cbo.ExtendRightColumn = True

        ' The three fixed types are always offered, in this order, ahead of any attached device.
        cbo.AddItem("KEYBOARD")
        cbo.AddItem("KEYBOARDMEDIA")
        cbo.AddItem("FS3-P/FS3-M")

        ' A fourth entry appears only when frmMain reports a non-empty attached device name, and
        ' it shows whatever text that field holds.
        If (frmMain.sHID_PedalAttached <> "") Then
            cbo.AddItem(frmMain.sHID_PedalAttached)
        End If
    End Sub

    ''' <summary>
    ''' "TO" turns a display name into a dictionary file name and "FROM" does the reverse; both
    ''' lists hold the same 21 languages and must be edited together. Any other sFunc or an unlisted
    ''' value returns the empty string. Example: "English (British)" with "TO" gives
    ''' "C1Spell_en-GB.dct", Load's default dictionary, and "c1spell_en-gb.dct" with "FROM" gives
    ''' "English (British)".
    ''' </summary>
    Public Function spellToFromFileName(ByVal sFunc As String, ByVal sValue As String) As String
        spellToFromFileName = ""
        Select Case sFunc
            ' Display names are matched exactly, with no trimming or case folding.
            Case "TO"
                'FILENAME VALUE
                'Return Spell To File Name

                Select Case sValue
                    Case "Danish (Denmark)"
                        spellToFromFileName = "C1Spell_da-DK.dct"
                    Case "German (Switzerland)"
                        spellToFromFileName = "C1Spell_de-CH.dct"
                    Case "German (Germany)"
                        spellToFromFileName = "C1Spell_de-DE.dct"
                    Case "Greek (Greece)"
                        spellToFromFileName = "C1Spell_el-GR.dct"
                    Case "English (Australia)"
                        spellToFromFileName = "C1Spell_en-AU.dct"
                    Case "English (Canada)"
                        spellToFromFileName = "C1Spell_en-CA.dct"
                    Case "English (British)"
                        spellToFromFileName = "C1Spell_en-GB.dct"
                    Case "English (American)"
                        spellToFromFileName = "C1Spell_en-US.dct"
                    Case "English (American Medical)"
                        spellToFromFileName = "C1Spell_en-US-medical.dct"
                    Case "Spanish (Argentina)"
                        spellToFromFileName = "C1Spell_es-AR.dct"
                    Case "Spanish (Spain)"
                        spellToFromFileName = "C1Spell_es-ES.dct"
                    Case "Spanish (Mexico)"
                        spellToFromFileName = "C1Spell_es-MX.dct"
                    Case "French (Canada)"
                        spellToFromFileName = "C1Spell_fr-CA.dct"
                    Case "French (France)"
                        spellToFromFileName = "C1Spell_fr-FR.dct"
                    Case "Italian (Italy)"
                        spellToFromFileName = "C1Spell_it-IT.dct"
                    Case "Norwegian (Norway)"
                        spellToFromFileName = "C1Spell_nb-NO.dct"
                    Case "Dutch (Netherlands)"
                        spellToFromFileName = "C1Spell_nl-NL.dct"
                    Case "Portuguese (Brazil)"
                        spellToFromFileName = "C1Spell_pt-BR.dct"
                    Case "Portuguese (Portugal)"
                        spellToFromFileName = "C1Spell_pt-PT.dct"
                    Case "Russian (Russia)"
                        spellToFromFileName = "C1Spell_ru-RU.dct"
                    Case "Swedish (Sweden)"
                        spellToFromFileName = "C1Spell_sv-SE.dct"
                End Select
            ' File names are compared after ToUpper, so the stored file name may use any letter
            ' case.
            Case "FROM"
                'FILENAME VALUE
                'Return Spell From File Name

                Select Case sValue.ToUpper
                    Case "C1SPELL_DA-DK.DCT"
                        spellToFromFileName = "Danish (Denmark)"
                    Case "C1SPELL_DE-CH.DCT"
                        spellToFromFileName = "German (Switzerland)"
                    Case "C1SPELL_DE-DE.DCT"
                        spellToFromFileName = "German (Germany)"
                    Case "C1SPELL_EL-GR.DCT"
                        spellToFromFileName = "Greek (Greece)"
                    Case "C1SPELL_EN-AU.DCT"
                        spellToFromFileName = "English (Australia)"
                    Case "C1SPELL_EN-CA.DCT"
                        spellToFromFileName = "English (Canada)"
                    Case "C1SPELL_EN-GB.DCT"
                        spellToFromFileName = "English (British)"
                    Case "C1SPELL_EN-US.DCT"
                        spellToFromFileName = "English (American)"
                    Case "C1SPELL_EN-US-MEDICAL.DCT"
                        spellToFromFileName = "English (American Medical)"
                    Case "C1SPELL_ES-AR.DCT"
                        spellToFromFileName = "Spanish (Argentina)"
                    Case "C1SPELL_ES-ES.DCT"
                        spellToFromFileName = "Spanish (Spain)"
                    Case "C1SPELL_ES-MX.DCT"
                        spellToFromFileName = "Spanish (Mexico)"
                    Case "C1SPELL_FR-CA.DCT"
                        spellToFromFileName = "French (Canada)"
                    Case "C1SPELL_FR-FR.DCT"
                        spellToFromFileName = "French (France)"
                    Case "C1SPELL_IT-IT.DCT"
                        spellToFromFileName = "Italian (Italy)"
                    Case "C1SPELL_NB-NO.DCT"
                        spellToFromFileName = "Norwegian (Norway)"
                    Case "C1SPELL_NL-NL.DCT"
                        spellToFromFileName = "Dutch (Netherlands)"
                    Case "C1SPELL_PT-BR.DCT"
                        spellToFromFileName = "Portuguese (Brazil)"
                    Case "C1SPELL_PT-PT.DCT"
                        spellToFromFileName = "Portuguese (Portugal)"
                    Case "C1SPELL_RU-RU.DCT"
                        spellToFromFileName = "Russian (Russia)"
                    Case "C1SPELL_SV-SE.DCT"
                        spellToFromFileName = "Swedish (Sweden)"
                End Select
        End Select
    End Function

End Module

    ''' <summary>
    ''' Turns the last Win32 error code into readable system message text for diagnostic output.
    ''' </summary>
    Friend NotInheritable Class Debugging

        ''' <summary>
        ''' The Declare passes the ByVal String as a writable buffer, so the message text comes back
        ''' in lpBuffer; lpSource is passed as 0 because it is not used with the system-table flag.
        ''' </summary>
        Public Declare Auto Function FormatMessage Lib "kernel32.dll" Alias "FormatMessage" (ByVal dwFlags As Integer, ByRef lpSource As Long, ByVal dwMessageId As Integer, ByVal dwLanguageZId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As Integer) As Integer
        ''' <summary>
        ''' Tells FormatMessage to look the message up in the system message table.
        ''' </summary>
        Public Const FORMAT_MESSAGE_FROM_SYSTEM As Short = &H1000S

        ''' <summary>
        ''' Builds a block of text holding the function name and the system message for the last
        ''' error; functionName is only read, never changed.
        ''' </summary>
        Friend Function ResultOfAPICall(ByRef functionName As String) As String
            Dim okText As String
            Dim count, result As Integer

            ' 129 null characters give room for the 128 characters passed as nSize.
            okText = New String(CChar(vbNullChar), 129)
            ' Read before FormatMessage is called, since that call may set a new last error and
            ' replace the one being reported.
            result = System.Runtime.InteropServices.Marshal.GetLastWin32Error()

            ' count is the number of characters written; 0 means no text was found and the buffer
            ' keeps its nulls.
            count = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, result, 0, okText, 128, 0)

            ' System messages end in a carriage return and line feed, and removing the last two
            ' written characters drops them; with count 40 the characters at 38 and 39 go. The
            ' check skips this for an empty or very short result.
            If count > 2 Then
                okText = okText.Remove(count - 2, 2)
            End If

            ' The result starts and ends with a line break: newline, name, newline, "Result = "
            ' with the message, newline.
            okText = ControlChars.NewLine & functionName & ControlChars.NewLine & "Result = " & okText & ControlChars.NewLine

            Return okText
        End Function

    End Class
