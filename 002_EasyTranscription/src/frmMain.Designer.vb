<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdPrint = New C1.Win.C1Input.C1Button()
        Me.cmdReDo = New C1.Win.C1Input.C1Button()
        Me.cmdUnDo = New C1.Win.C1Input.C1Button()
        Me.lblPlayStatus = New System.Windows.Forms.Label()
        Me.cmdPaste = New C1.Win.C1Input.C1Button()
        Me.cmdCopy = New C1.Win.C1Input.C1Button()
        Me.cmdCut = New C1.Win.C1Input.C1Button()
        Me.cmdSave = New C1.Win.C1Input.C1Button()
        Me.cmdOpen = New C1.Win.C1Input.C1Button()
        Me.cmdNew = New C1.Win.C1Input.C1Button()
        Me.cmdOptions = New C1.Win.C1Input.C1Button()
        Me.cmdOpenMusic = New C1.Win.C1Input.C1Button()
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.TextControl1 = New EasyTranscription.TXTextSpellChecker()
        Me.ButtonBar1 = New TXTextControl.ButtonBar()
        Me.RulerBar1 = New TXTextControl.RulerBar()
        Me.StatusBar1 = New TXTextControl.StatusBar()
        Me.RulerBar2 = New TXTextControl.RulerBar()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.C1SpellChecker = New C1.Win.C1SpellChecker.C1SpellChecker(Me.components)
        Me.Timerplay = New System.Windows.Forms.Timer(Me.components)
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.TimerUSB_Hid = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SpellChecker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdPrint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdReDo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdUnDo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblPlayStatus)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdPaste)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCopy)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCut)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSave)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdOpen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdNew)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdOptions)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdOpenMusic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.AxWindowsMediaPlayer1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RulerBar2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RulerBar1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonBar1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StatusBar1)
        Me.SplitContainer1.Size = New System.Drawing.Size(825, 516)
        Me.SplitContainer1.SplitterDistance = 51
        Me.SplitContainer1.TabIndex = 0
        '
        'cmdPrint
        '
        Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
        Me.cmdPrint.Location = New System.Drawing.Point(150, 4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(43, 43)
        Me.cmdPrint.TabIndex = 44
        Me.C1SuperTooltip.SetToolTip(Me.cmdPrint, "Print prevew")
        Me.cmdPrint.UseVisualStyleBackColor = True
        Me.cmdPrint.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdReDo
        '
        Me.cmdReDo.Image = CType(resources.GetObject("cmdReDo.Image"), System.Drawing.Image)
        Me.cmdReDo.Location = New System.Drawing.Point(396, 4)
        Me.cmdReDo.Name = "cmdReDo"
        Me.cmdReDo.Size = New System.Drawing.Size(43, 43)
        Me.cmdReDo.TabIndex = 43
        Me.C1SuperTooltip.SetToolTip(Me.cmdReDo, "Redo")
        Me.cmdReDo.UseVisualStyleBackColor = True
        Me.cmdReDo.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdUnDo
        '
        Me.cmdUnDo.Image = CType(resources.GetObject("cmdUnDo.Image"), System.Drawing.Image)
        Me.cmdUnDo.Location = New System.Drawing.Point(347, 4)
        Me.cmdUnDo.Name = "cmdUnDo"
        Me.cmdUnDo.Size = New System.Drawing.Size(43, 43)
        Me.cmdUnDo.TabIndex = 42
        Me.C1SuperTooltip.SetToolTip(Me.cmdUnDo, "Undo")
        Me.cmdUnDo.UseVisualStyleBackColor = True
        Me.cmdUnDo.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lblPlayStatus
        '
        Me.lblPlayStatus.AutoSize = True
        Me.lblPlayStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblPlayStatus.Location = New System.Drawing.Point(770, 38)
        Me.lblPlayStatus.Name = "lblPlayStatus"
        Me.lblPlayStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblPlayStatus.TabIndex = 41
        Me.lblPlayStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdPaste
        '
        Me.cmdPaste.Image = CType(resources.GetObject("cmdPaste.Image"), System.Drawing.Image)
        Me.cmdPaste.Location = New System.Drawing.Point(298, 3)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(43, 43)
        Me.cmdPaste.TabIndex = 8
        Me.C1SuperTooltip.SetToolTip(Me.cmdPaste, "Paste")
        Me.cmdPaste.UseVisualStyleBackColor = True
        Me.cmdPaste.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdCopy
        '
        Me.cmdCopy.Image = CType(resources.GetObject("cmdCopy.Image"), System.Drawing.Image)
        Me.cmdCopy.Location = New System.Drawing.Point(249, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(43, 43)
        Me.cmdCopy.TabIndex = 7
        Me.C1SuperTooltip.SetToolTip(Me.cmdCopy, "Copy")
        Me.cmdCopy.UseVisualStyleBackColor = True
        Me.cmdCopy.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdCut
        '
        Me.cmdCut.Image = CType(resources.GetObject("cmdCut.Image"), System.Drawing.Image)
        Me.cmdCut.Location = New System.Drawing.Point(200, 4)
        Me.cmdCut.Name = "cmdCut"
        Me.cmdCut.Size = New System.Drawing.Size(43, 43)
        Me.cmdCut.TabIndex = 6
        Me.C1SuperTooltip.SetToolTip(Me.cmdCut, "Cut")
        Me.cmdCut.UseVisualStyleBackColor = True
        Me.cmdCut.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(101, 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(43, 43)
        Me.cmdSave.TabIndex = 5
        Me.C1SuperTooltip.SetToolTip(Me.cmdSave, "Save/Save As")
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdOpen
        '
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.Location = New System.Drawing.Point(52, 4)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(43, 43)
        Me.cmdOpen.TabIndex = 4
        Me.C1SuperTooltip.SetToolTip(Me.cmdOpen, "Open")
        Me.cmdOpen.UseVisualStyleBackColor = True
        Me.cmdOpen.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdNew
        '
        Me.cmdNew.Image = CType(resources.GetObject("cmdNew.Image"), System.Drawing.Image)
        Me.cmdNew.Location = New System.Drawing.Point(3, 3)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(43, 43)
        Me.cmdNew.TabIndex = 3
        Me.C1SuperTooltip.SetToolTip(Me.cmdNew, "New")
        Me.cmdNew.UseVisualStyleBackColor = True
        Me.cmdNew.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdOptions
        '
        Me.cmdOptions.Image = CType(resources.GetObject("cmdOptions.Image"), System.Drawing.Image)
        Me.cmdOptions.Location = New System.Drawing.Point(779, 3)
        Me.cmdOptions.Name = "cmdOptions"
        Me.cmdOptions.Size = New System.Drawing.Size(43, 43)
        Me.cmdOptions.TabIndex = 2
        Me.C1SuperTooltip.SetToolTip(Me.cmdOptions, "Settings")
        Me.cmdOptions.UseVisualStyleBackColor = True
        Me.cmdOptions.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdOpenMusic
        '
        Me.cmdOpenMusic.Image = My.Resources.Resources.OpenSound
        Me.cmdOpenMusic.Location = New System.Drawing.Point(444, 3)
        Me.cmdOpenMusic.Name = "cmdOpenMusic"
        Me.cmdOpenMusic.Size = New System.Drawing.Size(43, 43)
        Me.cmdOpenMusic.TabIndex = 1
        Me.C1SuperTooltip.SetToolTip(Me.cmdOpenMusic, "Open sound file")
        Me.cmdOpenMusic.UseVisualStyleBackColor = True
        Me.cmdOpenMusic.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'AxWindowsMediaPlayer1
        '
        Me.AxWindowsMediaPlayer1.Enabled = True
        Me.AxWindowsMediaPlayer1.Location = New System.Drawing.Point(496, 2)
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWindowsMediaPlayer1.Size = New System.Drawing.Size(277, 44)
        Me.AxWindowsMediaPlayer1.TabIndex = 0
        Me.C1SuperTooltip.SetToolTip(Me.AxWindowsMediaPlayer1, "Media player")
        '
        'TextControl1
        '
        Me.TextControl1.ButtonBar = Me.ButtonBar1
        Me.TextControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.IgnoreChanges = False
        Me.TextControl1.Location = New System.Drawing.Point(25, 53)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.RulerBar = Me.RulerBar1
        Me.TextControl1.Size = New System.Drawing.Size(800, 386)
        Me.TextControl1.StatusBar = Me.StatusBar1
        Me.TextControl1.TabIndex = 5
        Me.TextControl1.VerticalRulerBar = Me.RulerBar2
        '
        'ButtonBar1
        '
        Me.ButtonBar1.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonBar1.Location = New System.Drawing.Point(0, 0)
        Me.ButtonBar1.Name = "ButtonBar1"
        Me.ButtonBar1.Size = New System.Drawing.Size(825, 28)
        Me.ButtonBar1.TabIndex = 1
        Me.ButtonBar1.Text = "ButtonBar1"
        '
        'RulerBar1
        '
        Me.RulerBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RulerBar1.Location = New System.Drawing.Point(0, 28)
        Me.RulerBar1.Name = "RulerBar1"
        Me.RulerBar1.Size = New System.Drawing.Size(825, 25)
        Me.RulerBar1.TabIndex = 3
        Me.RulerBar1.Text = "RulerBar1"
        '
        'StatusBar1
        '
        Me.StatusBar1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Location = New System.Drawing.Point(0, 439)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(825, 22)
        Me.StatusBar1.TabIndex = 2
        '
        'RulerBar2
        '
        Me.RulerBar2.Alignment = CType(131072, TXTextControl.RulerBarAlignment)
        Me.RulerBar2.Dock = System.Windows.Forms.DockStyle.Left
        Me.RulerBar2.Location = New System.Drawing.Point(0, 53)
        Me.RulerBar2.Name = "RulerBar2"
        Me.RulerBar2.Size = New System.Drawing.Size(25, 386)
        Me.RulerBar2.TabIndex = 4
        Me.RulerBar2.Text = "RulerBar2"
        '
        'OpenFileDialog
        '
        '
        'Timer
        '
        '
        'C1SpellChecker
        '
        '
        'Timerplay
        '
        Me.Timerplay.Interval = 1000
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1.0R
        '
        'TimerUSB_Hid
        '
        Me.TimerUSB_Hid.Interval = 500
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(825, 516)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Easy Transcription Software"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SpellChecker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusBar1 As TXTextControl.StatusBar
    Friend WithEvents AxWindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents cmdOpenMusic As C1.Win.C1Input.C1Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdOptions As C1.Win.C1Input.C1Button
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents cmdNew As C1.Win.C1Input.C1Button
    Friend WithEvents cmdOpen As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSave As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPaste As C1.Win.C1Input.C1Button
    Friend WithEvents cmdCopy As C1.Win.C1Input.C1Button
    Friend WithEvents cmdCut As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonBar1 As TXTextControl.ButtonBar
    Friend WithEvents RulerBar2 As TXTextControl.RulerBar
    Friend WithEvents RulerBar1 As TXTextControl.RulerBar
    Friend WithEvents C1SpellChecker As C1.Win.C1SpellChecker.C1SpellChecker
    Friend WithEvents lblPlayStatus As System.Windows.Forms.Label
    Friend WithEvents TextControl1 As EasyTranscription.TXTextSpellChecker
    Friend WithEvents Timerplay As System.Windows.Forms.Timer
    Friend WithEvents cmdUnDo As C1.Win.C1Input.C1Button
    Friend WithEvents cmdReDo As C1.Win.C1Input.C1Button
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents cmdPrint As C1.Win.C1Input.C1Button
    Friend WithEvents TimerUSB_Hid As System.Windows.Forms.Timer

End Class
