<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInitialInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInitialInput))
        Me.lblLine1 = New System.Windows.Forms.Label()
        Me.lblLine2 = New System.Windows.Forms.Label()
        Me.cmdSave = New C1.Win.C1Input.C1Button()
        Me.lblKeyboardDesc = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optKeyboard = New System.Windows.Forms.RadioButton()
        Me.optKeyboardMedia = New System.Windows.Forms.RadioButton()
        Me.optFS3 = New System.Windows.Forms.RadioButton()
        Me.optUSBPedal = New System.Windows.Forms.RadioButton()
        Me.lblUSBPedal = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblLine1.Location = New System.Drawing.Point(6, 9)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(421, 13)
        Me.lblLine1.TabIndex = 0
        Me.lblLine1.Text = "This is the first time the Easy Transcription has been run please choose the foot" & _
            " pedal or"
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblLine2.Location = New System.Drawing.Point(6, 28)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(377, 13)
        Me.lblLine2.TabIndex = 1
        Me.lblLine2.Text = "keyboard layout you would like to use to control the play/rewind/skip functions"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(509, 132)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(36, 36)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'lblKeyboardDesc
        '
        Me.lblKeyboardDesc.AutoSize = True
        Me.lblKeyboardDesc.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblKeyboardDesc.Location = New System.Drawing.Point(151, 55)
        Me.lblKeyboardDesc.Name = "lblKeyboardDesc"
        Me.lblKeyboardDesc.Size = New System.Drawing.Size(333, 13)
        Me.lblKeyboardDesc.TabIndex = 5
        Me.lblKeyboardDesc.Text = "Keyboard using F10=Play/Pause, F11=Skip Back, F12=Skip Forward"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(151, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Keyboard that has seperate keys for Play/Pause, Next and Previous tracks"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(151, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(261, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Cheap USB foot pedal that is eaisily available on ebay"
        '
        'optKeyboard
        '
        Me.optKeyboard.AutoSize = True
        Me.optKeyboard.Location = New System.Drawing.Point(9, 51)
        Me.optKeyboard.Name = "optKeyboard"
        Me.optKeyboard.Size = New System.Drawing.Size(84, 17)
        Me.optKeyboard.TabIndex = 2
        Me.optKeyboard.TabStop = True
        Me.optKeyboard.Text = "KEYBOARD"
        Me.optKeyboard.UseVisualStyleBackColor = True
        '
        'optKeyboardMedia
        '
        Me.optKeyboardMedia.AutoSize = True
        Me.optKeyboardMedia.Location = New System.Drawing.Point(9, 74)
        Me.optKeyboardMedia.Name = "optKeyboardMedia"
        Me.optKeyboardMedia.Size = New System.Drawing.Size(118, 17)
        Me.optKeyboardMedia.TabIndex = 3
        Me.optKeyboardMedia.TabStop = True
        Me.optKeyboardMedia.Text = "KEYBOARDMEDIA"
        Me.optKeyboardMedia.UseVisualStyleBackColor = True
        '
        'optFS3
        '
        Me.optFS3.AutoSize = True
        Me.optFS3.Location = New System.Drawing.Point(9, 97)
        Me.optFS3.Name = "optFS3"
        Me.optFS3.Size = New System.Drawing.Size(90, 17)
        Me.optFS3.TabIndex = 4
        Me.optFS3.TabStop = True
        Me.optFS3.Text = "FS3-P/FS3-M"
        Me.optFS3.UseVisualStyleBackColor = True
        '
        'optUSBPedal
        '
        Me.optUSBPedal.AutoSize = True
        Me.optUSBPedal.Location = New System.Drawing.Point(9, 120)
        Me.optUSBPedal.Name = "optUSBPedal"
        Me.optUSBPedal.Size = New System.Drawing.Size(14, 13)
        Me.optUSBPedal.TabIndex = 9
        Me.optUSBPedal.TabStop = True
        Me.optUSBPedal.UseVisualStyleBackColor = True
        '
        'lblUSBPedal
        '
        Me.lblUSBPedal.AutoSize = True
        Me.lblUSBPedal.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblUSBPedal.Location = New System.Drawing.Point(151, 122)
        Me.lblUSBPedal.Name = "lblUSBPedal"
        Me.lblUSBPedal.Size = New System.Drawing.Size(0, 13)
        Me.lblUSBPedal.TabIndex = 10
        '
        'frmInitialInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(557, 174)
        Me.Controls.Add(Me.optUSBPedal)
        Me.Controls.Add(Me.lblUSBPedal)
        Me.Controls.Add(Me.optFS3)
        Me.Controls.Add(Me.optKeyboardMedia)
        Me.Controls.Add(Me.optKeyboard)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblKeyboardDesc)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.lblLine1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInitialInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Transcription Settings - Default Foot pedal/keys"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As C1.Win.C1Input.C1Button
    Friend WithEvents lblKeyboardDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optKeyboard As System.Windows.Forms.RadioButton
    Friend WithEvents optKeyboardMedia As System.Windows.Forms.RadioButton
    Friend WithEvents optFS3 As System.Windows.Forms.RadioButton
    Friend WithEvents optUSBPedal As System.Windows.Forms.RadioButton
    Friend WithEvents lblUSBPedal As System.Windows.Forms.Label
End Class
