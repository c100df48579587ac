Imports C1.Win.C1List
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCboGc
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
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
    Friend WithEvents txtGcDescr As C1.Win.C1Input.C1TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCboGc))
        Me.txtGcDescr = New C1.Win.C1Input.C1TextBox
        Me.cboGc = New C1.Win.C1List.C1Combo
        Me.lblGc = New C1.Win.C1Input.C1Label
        CType(Me.txtGcDescr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtGcDescr
        '
        Me.txtGcDescr.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.txtGcDescr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGcDescr.Enabled = False
        Me.txtGcDescr.Location = New System.Drawing.Point(368, 0)
        Me.txtGcDescr.MaxLength = 255
        Me.txtGcDescr.Multiline = True
        Me.txtGcDescr.Name = "txtGcDescr"
        Me.txtGcDescr.Size = New System.Drawing.Size(521, 21)
        Me.txtGcDescr.TabIndex = 2
        Me.txtGcDescr.Tag = Nothing
        Me.txtGcDescr.VisualStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        Me.txtGcDescr.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'cboGc
        '
        Me.cboGc.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboGc.AllowSort = False
        Me.cboGc.AutoCompletion = True
        Me.cboGc.AutoDropDown = True
        Me.cboGc.Caption = ""
        Me.cboGc.CaptionHeight = 17
        Me.cboGc.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboGc.ColumnCaptionHeight = 17
        Me.cboGc.ColumnFooterHeight = 17
        Me.cboGc.ContentHeight = 15
        Me.cboGc.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboGc.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.AutoSize
        Me.cboGc.DropDownWidth = 700
        Me.cboGc.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboGc.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGc.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboGc.EditorHeight = 15
        Me.cboGc.Enabled = False
        Me.cboGc.Images.Add(CType(resources.GetObject("cboGc.Images"), System.Drawing.Image))
        Me.cboGc.ItemHeight = 15
        Me.cboGc.LimitToList = True
        Me.cboGc.Location = New System.Drawing.Point(160, 0)
        Me.cboGc.MatchCol = C1.Win.C1List.MatchColEnum.Current
        Me.cboGc.MatchEntryTimeout = CType(2000, Long)
        Me.cboGc.MaxDropDownItems = CType(10, Short)
        Me.cboGc.MaxLength = 32767
        Me.cboGc.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboGc.Name = "cboGc"
        Me.cboGc.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboGc.Size = New System.Drawing.Size(202, 21)
        Me.cboGc.TabIndex = 1
        Me.cboGc.Tag = ""
        Me.cboGc.VisualStyle = C1.Win.C1List.VisualStyle.Office2010Blue
        Me.cboGc.PropBag = resources.GetString("cboGc.PropBag")
        '
        'lblGc
        '
        Me.lblGc.Location = New System.Drawing.Point(3, 1)
        Me.lblGc.Name = "lblGc"
        Me.lblGc.Size = New System.Drawing.Size(151, 18)
        Me.lblGc.TabIndex = 0
        Me.lblGc.Tag = Nothing
        Me.lblGc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ucCboGc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.txtGcDescr)
        Me.Controls.Add(Me.cboGc)
        Me.Controls.Add(Me.lblGc)
        Me.Name = "ucCboGc"
        Me.Size = New System.Drawing.Size(898, 21)
        CType(Me.txtGcDescr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboGc As C1.Win.C1List.C1Combo
    Friend WithEvents lblGc As C1.Win.C1Input.C1Label

End Class
