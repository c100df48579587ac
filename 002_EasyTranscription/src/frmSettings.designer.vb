<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.tabCongfig = New C1.Win.C1Command.C1DockingTab
        Me.tabConfigPeddleTime = New C1.Win.C1Command.C1DockingTabPage
        Me.cboFKey = New C1.Win.C1List.C1Combo
        Me.cboBKey = New C1.Win.C1List.C1Combo
        Me.cboPPKey = New C1.Win.C1List.C1Combo
        Me.txtFMultipleSkipInterval = New System.Windows.Forms.TextBox
        Me.txtFMultipleSkipTime = New System.Windows.Forms.TextBox
        Me.txtFTimeToMultipleSkip = New System.Windows.Forms.TextBox
        Me.txtFSingleSkipTime = New System.Windows.Forms.TextBox
        Me.txtBMultipleSkipInterval = New System.Windows.Forms.TextBox
        Me.lblMultipleSkipInterval = New System.Windows.Forms.Label
        Me.txtBMultipleSkipTime = New System.Windows.Forms.TextBox
        Me.lblMultipleSkipTime = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBTimeToMultipleSkip = New System.Windows.Forms.TextBox
        Me.lblTimeToMultipleSkip = New System.Windows.Forms.Label
        Me.txtBSingleSkipTime = New System.Windows.Forms.TextBox
        Me.lblSingleSkip = New System.Windows.Forms.Label
        Me.chkFCtrl = New System.Windows.Forms.CheckBox
        Me.chkFShift = New System.Windows.Forms.CheckBox
        Me.lblForward = New System.Windows.Forms.Label
        Me.chkBCtrl = New System.Windows.Forms.CheckBox
        Me.chkBShift = New System.Windows.Forms.CheckBox
        Me.lblBack = New System.Windows.Forms.Label
        Me.chkPPToggle = New System.Windows.Forms.CheckBox
        Me.chkPPCtrl = New System.Windows.Forms.CheckBox
        Me.chkPPShift = New System.Windows.Forms.CheckBox
        Me.lblKey = New System.Windows.Forms.Label
        Me.lblCtrl = New System.Windows.Forms.Label
        Me.lblShift = New System.Windows.Forms.Label
        Me.lblPlayPause = New System.Windows.Forms.Label
        Me.lblPeddle = New System.Windows.Forms.Label
        Me.cboPeddle = New C1.Win.C1List.C1Combo
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape6 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape7 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.tabConfigSpelling = New C1.Win.C1Command.C1DockingTabPage
        Me.cmdDeleteRow = New C1.Win.C1Input.C1Button
        Me.grdAutoCorrect = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.lblAutoCorrect = New System.Windows.Forms.Label
        Me.lblDictionary = New System.Windows.Forms.Label
        Me.cboDictionary = New C1.Win.C1List.C1Combo
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.cmdSave = New C1.Win.C1Input.C1Button
        Me.cmdClose = New C1.Win.C1Input.C1Button
        Me.cmdWebSite = New C1.Win.C1Input.C1Button
        Me.cmdAbout = New C1.Win.C1Input.C1Button
        CType(Me.tabCongfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCongfig.SuspendLayout()
        Me.tabConfigPeddleTime.SuspendLayout()
        CType(Me.cboFKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPPKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPeddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabConfigSpelling.SuspendLayout()
        CType(Me.grdAutoCorrect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDictionary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabCongfig
        '
        Me.tabCongfig.Controls.Add(Me.tabConfigPeddleTime)
        Me.tabCongfig.Controls.Add(Me.tabConfigSpelling)
        Me.tabCongfig.Location = New System.Drawing.Point(0, 1)
        Me.tabCongfig.Name = "tabCongfig"
        Me.tabCongfig.SelectedIndex = 1
        Me.tabCongfig.Size = New System.Drawing.Size(648, 322)
        Me.tabCongfig.TabIndex = 38
        Me.tabCongfig.TabsSpacing = 5
        Me.tabCongfig.TabStyle = C1.Win.C1Command.TabStyleEnum.OneNote
        Me.tabCongfig.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabCongfig.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tabConfigPeddleTime
        '
        Me.tabConfigPeddleTime.Controls.Add(Me.cboFKey)
        Me.tabConfigPeddleTime.Controls.Add(Me.cboBKey)
        Me.tabConfigPeddleTime.Controls.Add(Me.cboPPKey)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtFMultipleSkipInterval)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtFMultipleSkipTime)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtFTimeToMultipleSkip)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtFSingleSkipTime)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtBMultipleSkipInterval)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblMultipleSkipInterval)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtBMultipleSkipTime)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblMultipleSkipTime)
        Me.tabConfigPeddleTime.Controls.Add(Me.Label2)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtBTimeToMultipleSkip)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblTimeToMultipleSkip)
        Me.tabConfigPeddleTime.Controls.Add(Me.txtBSingleSkipTime)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblSingleSkip)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkFCtrl)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkFShift)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblForward)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkBCtrl)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkBShift)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblBack)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkPPToggle)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkPPCtrl)
        Me.tabConfigPeddleTime.Controls.Add(Me.chkPPShift)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblKey)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblCtrl)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblShift)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblPlayPause)
        Me.tabConfigPeddleTime.Controls.Add(Me.lblPeddle)
        Me.tabConfigPeddleTime.Controls.Add(Me.cboPeddle)
        Me.tabConfigPeddleTime.Controls.Add(Me.ShapeContainer1)
        Me.tabConfigPeddleTime.Location = New System.Drawing.Point(1, 24)
        Me.tabConfigPeddleTime.Name = "tabConfigPeddleTime"
        Me.tabConfigPeddleTime.Size = New System.Drawing.Size(646, 297)
        Me.tabConfigPeddleTime.TabIndex = 0
        Me.tabConfigPeddleTime.Text = "Pedal/Keyboard"
        '
        'cboFKey
        '
        Me.cboFKey.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboFKey.Caption = ""
        Me.cboFKey.CaptionHeight = 17
        Me.cboFKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboFKey.ColumnCaptionHeight = 17
        Me.cboFKey.ColumnFooterHeight = 17
        Me.cboFKey.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboFKey.ContentHeight = 15
        Me.cboFKey.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboFKey.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboFKey.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboFKey.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFKey.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFKey.EditorHeight = 15
        Me.cboFKey.Images.Add(CType(resources.GetObject("cboFKey.Images"), System.Drawing.Image))
        Me.cboFKey.ItemHeight = 15
        Me.cboFKey.Location = New System.Drawing.Point(220, 167)
        Me.cboFKey.MatchEntryTimeout = CType(2000, Long)
        Me.cboFKey.MaxDropDownItems = CType(5, Short)
        Me.cboFKey.MaxLength = 32767
        Me.cboFKey.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboFKey.Name = "cboFKey"
        Me.cboFKey.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboFKey.Size = New System.Drawing.Size(180, 21)
        Me.cboFKey.TabIndex = 68
        Me.cboFKey.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboFKey.PropBag = resources.GetString("cboFKey.PropBag")
        '
        'cboBKey
        '
        Me.cboBKey.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboBKey.Caption = ""
        Me.cboBKey.CaptionHeight = 17
        Me.cboBKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboBKey.ColumnCaptionHeight = 17
        Me.cboBKey.ColumnFooterHeight = 17
        Me.cboBKey.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboBKey.ContentHeight = 15
        Me.cboBKey.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboBKey.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboBKey.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboBKey.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBKey.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBKey.EditorHeight = 15
        Me.cboBKey.Images.Add(CType(resources.GetObject("cboBKey.Images"), System.Drawing.Image))
        Me.cboBKey.ItemHeight = 15
        Me.cboBKey.Location = New System.Drawing.Point(220, 142)
        Me.cboBKey.MatchEntryTimeout = CType(2000, Long)
        Me.cboBKey.MaxDropDownItems = CType(5, Short)
        Me.cboBKey.MaxLength = 32767
        Me.cboBKey.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboBKey.Name = "cboBKey"
        Me.cboBKey.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboBKey.Size = New System.Drawing.Size(180, 21)
        Me.cboBKey.TabIndex = 67
        Me.cboBKey.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboBKey.PropBag = resources.GetString("cboBKey.PropBag")
        '
        'cboPPKey
        '
        Me.cboPPKey.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboPPKey.Caption = ""
        Me.cboPPKey.CaptionHeight = 17
        Me.cboPPKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboPPKey.ColumnCaptionHeight = 17
        Me.cboPPKey.ColumnFooterHeight = 17
        Me.cboPPKey.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboPPKey.ContentHeight = 15
        Me.cboPPKey.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboPPKey.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboPPKey.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboPPKey.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPPKey.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPPKey.EditorHeight = 15
        Me.cboPPKey.Images.Add(CType(resources.GetObject("cboPPKey.Images"), System.Drawing.Image))
        Me.cboPPKey.ItemHeight = 15
        Me.cboPPKey.Location = New System.Drawing.Point(220, 60)
        Me.cboPPKey.MatchEntryTimeout = CType(2000, Long)
        Me.cboPPKey.MaxDropDownItems = CType(5, Short)
        Me.cboPPKey.MaxLength = 32767
        Me.cboPPKey.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboPPKey.Name = "cboPPKey"
        Me.cboPPKey.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboPPKey.Size = New System.Drawing.Size(180, 21)
        Me.cboPPKey.TabIndex = 66
        Me.cboPPKey.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboPPKey.PropBag = resources.GetString("cboPPKey.PropBag")
        '
        'txtFMultipleSkipInterval
        '
        Me.txtFMultipleSkipInterval.Location = New System.Drawing.Point(596, 169)
        Me.txtFMultipleSkipInterval.Name = "txtFMultipleSkipInterval"
        Me.txtFMultipleSkipInterval.Size = New System.Drawing.Size(35, 20)
        Me.txtFMultipleSkipInterval.TabIndex = 65
        '
        'txtFMultipleSkipTime
        '
        Me.txtFMultipleSkipTime.Location = New System.Drawing.Point(544, 169)
        Me.txtFMultipleSkipTime.Name = "txtFMultipleSkipTime"
        Me.txtFMultipleSkipTime.Size = New System.Drawing.Size(35, 20)
        Me.txtFMultipleSkipTime.TabIndex = 64
        '
        'txtFTimeToMultipleSkip
        '
        Me.txtFTimeToMultipleSkip.Location = New System.Drawing.Point(484, 168)
        Me.txtFTimeToMultipleSkip.Name = "txtFTimeToMultipleSkip"
        Me.txtFTimeToMultipleSkip.Size = New System.Drawing.Size(35, 20)
        Me.txtFTimeToMultipleSkip.TabIndex = 63
        '
        'txtFSingleSkipTime
        '
        Me.txtFSingleSkipTime.Location = New System.Drawing.Point(426, 168)
        Me.txtFSingleSkipTime.Name = "txtFSingleSkipTime"
        Me.txtFSingleSkipTime.Size = New System.Drawing.Size(35, 20)
        Me.txtFSingleSkipTime.TabIndex = 62
        '
        'txtBMultipleSkipInterval
        '
        Me.txtBMultipleSkipInterval.Location = New System.Drawing.Point(596, 142)
        Me.txtBMultipleSkipInterval.Name = "txtBMultipleSkipInterval"
        Me.txtBMultipleSkipInterval.Size = New System.Drawing.Size(35, 20)
        Me.txtBMultipleSkipInterval.TabIndex = 61
        '
        'lblMultipleSkipInterval
        '
        Me.lblMultipleSkipInterval.AutoSize = True
        Me.lblMultipleSkipInterval.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblMultipleSkipInterval.Location = New System.Drawing.Point(588, 111)
        Me.lblMultipleSkipInterval.Name = "lblMultipleSkipInterval"
        Me.lblMultipleSkipInterval.Size = New System.Drawing.Size(50, 26)
        Me.lblMultipleSkipInterval.TabIndex = 60
        Me.lblMultipleSkipInterval.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For Each"
        Me.lblMultipleSkipInterval.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtBMultipleSkipTime
        '
        Me.txtBMultipleSkipTime.Location = New System.Drawing.Point(544, 142)
        Me.txtBMultipleSkipTime.Name = "txtBMultipleSkipTime"
        Me.txtBMultipleSkipTime.Size = New System.Drawing.Size(35, 20)
        Me.txtBMultipleSkipTime.TabIndex = 59
        '
        'lblMultipleSkipTime
        '
        Me.lblMultipleSkipTime.AutoSize = True
        Me.lblMultipleSkipTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblMultipleSkipTime.Location = New System.Drawing.Point(539, 110)
        Me.lblMultipleSkipTime.Name = "lblMultipleSkipTime"
        Me.lblMultipleSkipTime.Size = New System.Drawing.Size(43, 26)
        Me.lblMultipleSkipTime.TabIndex = 58
        Me.lblMultipleSkipTime.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Skip By"
        Me.lblMultipleSkipTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(492, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Time In Seconds"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtBTimeToMultipleSkip
        '
        Me.txtBTimeToMultipleSkip.Location = New System.Drawing.Point(484, 141)
        Me.txtBTimeToMultipleSkip.Name = "txtBTimeToMultipleSkip"
        Me.txtBTimeToMultipleSkip.Size = New System.Drawing.Size(35, 20)
        Me.txtBTimeToMultipleSkip.TabIndex = 56
        '
        'lblTimeToMultipleSkip
        '
        Me.lblTimeToMultipleSkip.AutoSize = True
        Me.lblTimeToMultipleSkip.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTimeToMultipleSkip.Location = New System.Drawing.Point(472, 110)
        Me.lblTimeToMultipleSkip.Name = "lblTimeToMultipleSkip"
        Me.lblTimeToMultipleSkip.Size = New System.Drawing.Size(63, 26)
        Me.lblTimeToMultipleSkip.TabIndex = 55
        Me.lblTimeToMultipleSkip.Text = "Pressed For" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "More Than"
        Me.lblTimeToMultipleSkip.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtBSingleSkipTime
        '
        Me.txtBSingleSkipTime.Location = New System.Drawing.Point(426, 141)
        Me.txtBSingleSkipTime.Name = "txtBSingleSkipTime"
        Me.txtBSingleSkipTime.Size = New System.Drawing.Size(35, 20)
        Me.txtBSingleSkipTime.TabIndex = 54
        '
        'lblSingleSkip
        '
        Me.lblSingleSkip.AutoSize = True
        Me.lblSingleSkip.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblSingleSkip.Location = New System.Drawing.Point(421, 109)
        Me.lblSingleSkip.Name = "lblSingleSkip"
        Me.lblSingleSkip.Size = New System.Drawing.Size(43, 26)
        Me.lblSingleSkip.TabIndex = 53
        Me.lblSingleSkip.Text = "Single" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Skip By"
        Me.lblSingleSkip.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkFCtrl
        '
        Me.chkFCtrl.AutoSize = True
        Me.chkFCtrl.Location = New System.Drawing.Point(190, 172)
        Me.chkFCtrl.Name = "chkFCtrl"
        Me.chkFCtrl.Size = New System.Drawing.Size(15, 14)
        Me.chkFCtrl.TabIndex = 52
        Me.chkFCtrl.UseVisualStyleBackColor = True
        '
        'chkFShift
        '
        Me.chkFShift.AutoSize = True
        Me.chkFShift.Location = New System.Drawing.Point(159, 171)
        Me.chkFShift.Name = "chkFShift"
        Me.chkFShift.Size = New System.Drawing.Size(15, 14)
        Me.chkFShift.TabIndex = 51
        Me.chkFShift.UseVisualStyleBackColor = True
        '
        'lblForward
        '
        Me.lblForward.AutoSize = True
        Me.lblForward.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblForward.Location = New System.Drawing.Point(2, 172)
        Me.lblForward.Name = "lblForward"
        Me.lblForward.Size = New System.Drawing.Size(45, 13)
        Me.lblForward.TabIndex = 50
        Me.lblForward.Text = "Forward"
        '
        'chkBCtrl
        '
        Me.chkBCtrl.AutoSize = True
        Me.chkBCtrl.Location = New System.Drawing.Point(190, 146)
        Me.chkBCtrl.Name = "chkBCtrl"
        Me.chkBCtrl.Size = New System.Drawing.Size(15, 14)
        Me.chkBCtrl.TabIndex = 49
        Me.chkBCtrl.UseVisualStyleBackColor = True
        '
        'chkBShift
        '
        Me.chkBShift.AutoSize = True
        Me.chkBShift.Location = New System.Drawing.Point(159, 145)
        Me.chkBShift.Name = "chkBShift"
        Me.chkBShift.Size = New System.Drawing.Size(15, 14)
        Me.chkBShift.TabIndex = 48
        Me.chkBShift.UseVisualStyleBackColor = True
        '
        'lblBack
        '
        Me.lblBack.AutoSize = True
        Me.lblBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblBack.Location = New System.Drawing.Point(2, 146)
        Me.lblBack.Name = "lblBack"
        Me.lblBack.Size = New System.Drawing.Size(32, 13)
        Me.lblBack.TabIndex = 47
        Me.lblBack.Text = "Back"
        '
        'chkPPToggle
        '
        Me.chkPPToggle.AutoSize = True
        Me.chkPPToggle.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkPPToggle.Location = New System.Drawing.Point(420, 63)
        Me.chkPPToggle.Name = "chkPPToggle"
        Me.chkPPToggle.Size = New System.Drawing.Size(59, 17)
        Me.chkPPToggle.TabIndex = 46
        Me.chkPPToggle.Text = "Toggle"
        Me.chkPPToggle.UseVisualStyleBackColor = False
        Me.chkPPToggle.Visible = False
        '
        'chkPPCtrl
        '
        Me.chkPPCtrl.AutoSize = True
        Me.chkPPCtrl.Location = New System.Drawing.Point(191, 64)
        Me.chkPPCtrl.Name = "chkPPCtrl"
        Me.chkPPCtrl.Size = New System.Drawing.Size(15, 14)
        Me.chkPPCtrl.TabIndex = 45
        Me.chkPPCtrl.UseVisualStyleBackColor = True
        '
        'chkPPShift
        '
        Me.chkPPShift.AutoSize = True
        Me.chkPPShift.Location = New System.Drawing.Point(160, 63)
        Me.chkPPShift.Name = "chkPPShift"
        Me.chkPPShift.Size = New System.Drawing.Size(15, 14)
        Me.chkPPShift.TabIndex = 44
        Me.chkPPShift.UseVisualStyleBackColor = True
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblKey.Location = New System.Drawing.Point(219, 44)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(25, 13)
        Me.lblKey.TabIndex = 43
        Me.lblKey.Text = "Key"
        '
        'lblCtrl
        '
        Me.lblCtrl.AutoSize = True
        Me.lblCtrl.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblCtrl.Location = New System.Drawing.Point(187, 44)
        Me.lblCtrl.Name = "lblCtrl"
        Me.lblCtrl.Size = New System.Drawing.Size(22, 13)
        Me.lblCtrl.TabIndex = 42
        Me.lblCtrl.Text = "Ctrl"
        '
        'lblShift
        '
        Me.lblShift.AutoSize = True
        Me.lblShift.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblShift.Location = New System.Drawing.Point(152, 44)
        Me.lblShift.Name = "lblShift"
        Me.lblShift.Size = New System.Drawing.Size(28, 13)
        Me.lblShift.TabIndex = 41
        Me.lblShift.Text = "Shift"
        '
        'lblPlayPause
        '
        Me.lblPlayPause.AutoSize = True
        Me.lblPlayPause.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblPlayPause.Location = New System.Drawing.Point(3, 64)
        Me.lblPlayPause.Name = "lblPlayPause"
        Me.lblPlayPause.Size = New System.Drawing.Size(62, 13)
        Me.lblPlayPause.TabIndex = 40
        Me.lblPlayPause.Text = "Play/Pause"
        '
        'lblPeddle
        '
        Me.lblPeddle.AutoSize = True
        Me.lblPeddle.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblPeddle.Location = New System.Drawing.Point(3, 14)
        Me.lblPeddle.Name = "lblPeddle"
        Me.lblPeddle.Size = New System.Drawing.Size(129, 13)
        Me.lblPeddle.TabIndex = 39
        Me.lblPeddle.Text = "Foot pedal/keyboard type"
        '
        'cboPeddle
        '
        Me.cboPeddle.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboPeddle.Caption = ""
        Me.cboPeddle.CaptionHeight = 17
        Me.cboPeddle.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboPeddle.ColumnCaptionHeight = 17
        Me.cboPeddle.ColumnFooterHeight = 17
        Me.cboPeddle.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboPeddle.ContentHeight = 15
        Me.cboPeddle.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboPeddle.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboPeddle.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboPeddle.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPeddle.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPeddle.EditorHeight = 15
        Me.cboPeddle.Images.Add(CType(resources.GetObject("cboPeddle.Images"), System.Drawing.Image))
        Me.cboPeddle.ItemHeight = 15
        Me.cboPeddle.Location = New System.Drawing.Point(155, 10)
        Me.cboPeddle.MatchEntryTimeout = CType(2000, Long)
        Me.cboPeddle.MaxDropDownItems = CType(5, Short)
        Me.cboPeddle.MaxLength = 32767
        Me.cboPeddle.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboPeddle.Name = "cboPeddle"
        Me.cboPeddle.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboPeddle.Size = New System.Drawing.Size(245, 21)
        Me.cboPeddle.TabIndex = 38
        Me.cboPeddle.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboPeddle.PropBag = resources.GetString("cboPeddle.PropBag")
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1, Me.LineShape2, Me.LineShape3, Me.LineShape4, Me.LineShape5, Me.LineShape6, Me.LineShape7})
        Me.ShapeContainer1.Size = New System.Drawing.Size(646, 297)
        Me.ShapeContainer1.TabIndex = 69
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 184
        Me.LineShape1.X2 = 184
        Me.LineShape1.Y1 = 41
        Me.LineShape1.Y2 = 191
        '
        'LineShape2
        '
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 215
        Me.LineShape2.X2 = 215
        Me.LineShape2.Y1 = 41
        Me.LineShape2.Y2 = 191
        '
        'LineShape3
        '
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 409
        Me.LineShape3.X2 = 409
        Me.LineShape3.Y1 = 41
        Me.LineShape3.Y2 = 191
        '
        'LineShape4
        '
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 466
        Me.LineShape4.X2 = 466
        Me.LineShape4.Y1 = 109
        Me.LineShape4.Y2 = 191
        '
        'LineShape5
        '
        Me.LineShape5.Name = "LineShape5"
        Me.LineShape5.X1 = 536
        Me.LineShape5.X2 = 536
        Me.LineShape5.Y1 = 109
        Me.LineShape5.Y2 = 191
        '
        'LineShape6
        '
        Me.LineShape6.Name = "LineShape6"
        Me.LineShape6.X1 = 586
        Me.LineShape6.X2 = 586
        Me.LineShape6.Y1 = 109
        Me.LineShape6.Y2 = 191
        '
        'LineShape7
        '
        Me.LineShape7.Name = "LineShape7"
        Me.LineShape7.X1 = 641
        Me.LineShape7.X2 = 641
        Me.LineShape7.Y1 = 85
        Me.LineShape7.Y2 = 191
        '
        'tabConfigSpelling
        '
        Me.tabConfigSpelling.Controls.Add(Me.cmdDeleteRow)
        Me.tabConfigSpelling.Controls.Add(Me.grdAutoCorrect)
        Me.tabConfigSpelling.Controls.Add(Me.lblAutoCorrect)
        Me.tabConfigSpelling.Controls.Add(Me.lblDictionary)
        Me.tabConfigSpelling.Controls.Add(Me.cboDictionary)
        Me.tabConfigSpelling.Location = New System.Drawing.Point(1, 24)
        Me.tabConfigSpelling.Name = "tabConfigSpelling"
        Me.tabConfigSpelling.Size = New System.Drawing.Size(646, 297)
        Me.tabConfigSpelling.TabIndex = 1
        Me.tabConfigSpelling.Text = "Spelling"
        '
        'cmdDeleteRow
        '
        Me.cmdDeleteRow.Image = CType(resources.GetObject("cmdDeleteRow.Image"), System.Drawing.Image)
        Me.cmdDeleteRow.Location = New System.Drawing.Point(113, 58)
        Me.cmdDeleteRow.Name = "cmdDeleteRow"
        Me.cmdDeleteRow.Size = New System.Drawing.Size(36, 36)
        Me.cmdDeleteRow.TabIndex = 151
        Me.C1SuperTooltip.SetToolTip(Me.cmdDeleteRow, "Delete current row")
        Me.cmdDeleteRow.UseVisualStyleBackColor = True
        Me.cmdDeleteRow.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdAutoCorrect
        '
        Me.grdAutoCorrect.AllowAddNew = True
        Me.grdAutoCorrect.AllowColMove = False
        Me.grdAutoCorrect.AllowColSelect = False
        Me.grdAutoCorrect.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.grdAutoCorrect.AllowSort = False
        Me.grdAutoCorrect.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.Floating
        Me.grdAutoCorrect.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdAutoCorrect.Images.Add(CType(resources.GetObject("grdAutoCorrect.Images"), System.Drawing.Image))
        Me.grdAutoCorrect.Location = New System.Drawing.Point(155, 33)
        Me.grdAutoCorrect.Name = "grdAutoCorrect"
        Me.grdAutoCorrect.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdAutoCorrect.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdAutoCorrect.PreviewInfo.ZoomFactor = 75
        Me.grdAutoCorrect.PrintInfo.PageSettings = CType(resources.GetObject("grdAutoCorrect.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdAutoCorrect.Size = New System.Drawing.Size(368, 261)
        Me.grdAutoCorrect.TabIndex = 150
        Me.grdAutoCorrect.Text = "C1TrueDBGrid1"
        Me.grdAutoCorrect.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdAutoCorrect.PropBag = resources.GetString("grdAutoCorrect.PropBag")
        '
        'lblAutoCorrect
        '
        Me.lblAutoCorrect.AutoSize = True
        Me.lblAutoCorrect.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblAutoCorrect.Location = New System.Drawing.Point(3, 33)
        Me.lblAutoCorrect.Name = "lblAutoCorrect"
        Me.lblAutoCorrect.Size = New System.Drawing.Size(66, 13)
        Me.lblAutoCorrect.TabIndex = 42
        Me.lblAutoCorrect.Text = "Auto Correct"
        '
        'lblDictionary
        '
        Me.lblDictionary.AutoSize = True
        Me.lblDictionary.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblDictionary.Location = New System.Drawing.Point(3, 9)
        Me.lblDictionary.Name = "lblDictionary"
        Me.lblDictionary.Size = New System.Drawing.Size(54, 13)
        Me.lblDictionary.TabIndex = 41
        Me.lblDictionary.Text = "Dictionary"
        '
        'cboDictionary
        '
        Me.cboDictionary.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboDictionary.Caption = ""
        Me.cboDictionary.CaptionHeight = 17
        Me.cboDictionary.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboDictionary.ColumnCaptionHeight = 17
        Me.cboDictionary.ColumnFooterHeight = 17
        Me.cboDictionary.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboDictionary.ContentHeight = 15
        Me.cboDictionary.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboDictionary.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboDictionary.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboDictionary.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDictionary.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDictionary.EditorHeight = 15
        Me.cboDictionary.Images.Add(CType(resources.GetObject("cboDictionary.Images"), System.Drawing.Image))
        Me.cboDictionary.ItemHeight = 15
        Me.cboDictionary.Location = New System.Drawing.Point(155, 5)
        Me.cboDictionary.MatchEntryTimeout = CType(2000, Long)
        Me.cboDictionary.MaxDropDownItems = CType(5, Short)
        Me.cboDictionary.MaxLength = 32767
        Me.cboDictionary.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboDictionary.Name = "cboDictionary"
        Me.cboDictionary.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboDictionary.Size = New System.Drawing.Size(368, 21)
        Me.cboDictionary.TabIndex = 40
        Me.cboDictionary.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboDictionary.PropBag = resources.GetString("cboDictionary.PropBag")
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(570, 325)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(36, 36)
        Me.cmdSave.TabIndex = 34
        Me.C1SuperTooltip.SetToolTip(Me.cmdSave, "Save Settings")
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdClose
        '
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.Location = New System.Drawing.Point(612, 325)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(36, 36)
        Me.cmdClose.TabIndex = 33
        Me.C1SuperTooltip.SetToolTip(Me.cmdClose, "Close Settings Without Saving")
        Me.cmdClose.UseVisualStyleBackColor = True
        Me.cmdClose.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdWebSite
        '
        Me.cmdWebSite.Location = New System.Drawing.Point(6, 332)
        Me.cmdWebSite.Name = "cmdWebSite"
        Me.cmdWebSite.Size = New System.Drawing.Size(88, 23)
        Me.cmdWebSite.TabIndex = 39
        Me.cmdWebSite.Text = "Visit Website"
        Me.cmdWebSite.UseVisualStyleBackColor = True
        Me.cmdWebSite.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdAbout
        '
        Me.cmdAbout.Location = New System.Drawing.Point(100, 332)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(88, 23)
        Me.cmdAbout.TabIndex = 40
        Me.cmdAbout.Text = "About"
        Me.cmdAbout.UseVisualStyleBackColor = True
        Me.cmdAbout.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(651, 362)
        Me.Controls.Add(Me.cmdAbout)
        Me.Controls.Add(Me.cmdWebSite)
        Me.Controls.Add(Me.tabCongfig)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSettings"
        Me.Text = "Easy Transcription Settings"
        CType(Me.tabCongfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCongfig.ResumeLayout(False)
        Me.tabConfigPeddleTime.ResumeLayout(False)
        Me.tabConfigPeddleTime.PerformLayout()
        CType(Me.cboFKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPPKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPeddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabConfigSpelling.ResumeLayout(False)
        Me.tabConfigSpelling.PerformLayout()
        CType(Me.grdAutoCorrect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDictionary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdClose As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSave As C1.Win.C1Input.C1Button
    Friend WithEvents tabCongfig As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabConfigPeddleTime As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabConfigSpelling As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cboFKey As C1.Win.C1List.C1Combo
    Friend WithEvents cboBKey As C1.Win.C1List.C1Combo
    Friend WithEvents cboPPKey As C1.Win.C1List.C1Combo
    Friend WithEvents txtFMultipleSkipInterval As System.Windows.Forms.TextBox
    Friend WithEvents txtFMultipleSkipTime As System.Windows.Forms.TextBox
    Friend WithEvents txtFTimeToMultipleSkip As System.Windows.Forms.TextBox
    Friend WithEvents txtFSingleSkipTime As System.Windows.Forms.TextBox
    Friend WithEvents txtBMultipleSkipInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblMultipleSkipInterval As System.Windows.Forms.Label
    Friend WithEvents txtBMultipleSkipTime As System.Windows.Forms.TextBox
    Friend WithEvents lblMultipleSkipTime As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBTimeToMultipleSkip As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeToMultipleSkip As System.Windows.Forms.Label
    Friend WithEvents txtBSingleSkipTime As System.Windows.Forms.TextBox
    Friend WithEvents lblSingleSkip As System.Windows.Forms.Label
    Friend WithEvents chkFCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkFShift As System.Windows.Forms.CheckBox
    Friend WithEvents lblForward As System.Windows.Forms.Label
    Friend WithEvents chkBCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkBShift As System.Windows.Forms.CheckBox
    Friend WithEvents lblBack As System.Windows.Forms.Label
    Friend WithEvents chkPPToggle As System.Windows.Forms.CheckBox
    Friend WithEvents chkPPCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkPPShift As System.Windows.Forms.CheckBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblCtrl As System.Windows.Forms.Label
    Friend WithEvents lblShift As System.Windows.Forms.Label
    Friend WithEvents lblPlayPause As System.Windows.Forms.Label
    Friend WithEvents lblPeddle As System.Windows.Forms.Label
    Friend WithEvents cboPeddle As C1.Win.C1List.C1Combo
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblAutoCorrect As System.Windows.Forms.Label
    Friend WithEvents lblDictionary As System.Windows.Forms.Label
    Friend WithEvents cboDictionary As C1.Win.C1List.C1Combo
    Friend WithEvents grdAutoCorrect As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents cmdDeleteRow As C1.Win.C1Input.C1Button
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents cmdWebSite As C1.Win.C1Input.C1Button
    Friend WithEvents cmdAbout As C1.Win.C1Input.C1Button
End Class
