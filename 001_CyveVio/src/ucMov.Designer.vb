Imports C1.Win.C1Input

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMov
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucMov))
        Me.cboMov = New C1.Win.C1List.C1Combo
        Me.cmdMovLast = New C1.Win.C1Input.C1Button
        Me.cmdMovNext = New C1.Win.C1Input.C1Button
        Me.cmdMovPrev = New C1.Win.C1Input.C1Button
        Me.cmdMovFirst = New C1.Win.C1Input.C1Button
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.cboMov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboMov
        '
        Me.cboMov.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cboMov.Caption = ""
        Me.cboMov.CaptionHeight = 17
        Me.cboMov.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboMov.ColumnCaptionHeight = 17
        Me.cboMov.ColumnFooterHeight = 17
        Me.cboMov.ComboStyle = C1.Win.C1List.ComboStyleEnum.DropdownList
        Me.cboMov.ContentHeight = 15
        Me.cboMov.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboMov.DropdownPosition = CType(2, C1.Win.C1List.DropdownPositionEnum)
        Me.cboMov.DropDownWidth = 700
        Me.cboMov.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboMov.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMov.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMov.EditorHeight = 15
        Me.cboMov.Images.Add(CType(resources.GetObject("cboMov.Images"), System.Drawing.Image))
        Me.cboMov.ItemHeight = 15
        Me.cboMov.Location = New System.Drawing.Point(66, 6)
        Me.cboMov.MatchEntryTimeout = CType(2000, Long)
        Me.cboMov.MaxDropDownItems = CType(10, Short)
        Me.cboMov.MaxLength = 32767
        Me.cboMov.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboMov.Name = "cboMov"
        Me.cboMov.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cboMov.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboMov.Size = New System.Drawing.Size(171, 21)
        Me.cboMov.TabIndex = 125
        Me.cboMov.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboMov.PropBag = resources.GetString("cboMov.PropBag")
        '
        'cmdMovLast
        '
        Me.cmdMovLast.Image = My.Resources.Resources.last24
        Me.cmdMovLast.Location = New System.Drawing.Point(275, 0)
        Me.cmdMovLast.Name = "cmdMovLast"
        Me.cmdMovLast.Size = New System.Drawing.Size(30, 30)
        Me.cmdMovLast.TabIndex = 124
        Me.C1SuperTooltip.SetToolTip(Me.cmdMovLast, "Last")
        Me.cmdMovLast.UseVisualStyleBackColor = True
        Me.cmdMovLast.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdMovNext
        '
        Me.cmdMovNext.Image = My.Resources.Resources.next24
        Me.cmdMovNext.Location = New System.Drawing.Point(246, 0)
        Me.cmdMovNext.Name = "cmdMovNext"
        Me.cmdMovNext.Size = New System.Drawing.Size(30, 30)
        Me.cmdMovNext.TabIndex = 123
        Me.C1SuperTooltip.SetToolTip(Me.cmdMovNext, "Next")
        Me.cmdMovNext.UseVisualStyleBackColor = True
        Me.cmdMovNext.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdMovPrev
        '
        Me.cmdMovPrev.Image = My.Resources.Resources.prev24
        Me.cmdMovPrev.Location = New System.Drawing.Point(29, 0)
        Me.cmdMovPrev.Name = "cmdMovPrev"
        Me.cmdMovPrev.Size = New System.Drawing.Size(30, 30)
        Me.cmdMovPrev.TabIndex = 122
        Me.C1SuperTooltip.SetToolTip(Me.cmdMovPrev, "Previous")
        Me.cmdMovPrev.UseVisualStyleBackColor = True
        Me.cmdMovPrev.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdMovFirst
        '
        Me.cmdMovFirst.Image = My.Resources.Resources.first24
        Me.cmdMovFirst.Location = New System.Drawing.Point(0, 0)
        Me.cmdMovFirst.Name = "cmdMovFirst"
        Me.cmdMovFirst.Size = New System.Drawing.Size(30, 30)
        Me.cmdMovFirst.TabIndex = 121
        Me.C1SuperTooltip.SetToolTip(Me.cmdMovFirst, "First")
        Me.cmdMovFirst.UseVisualStyleBackColor = True
        Me.cmdMovFirst.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        '
        'ucMov
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboMov)
        Me.Controls.Add(Me.cmdMovLast)
        Me.Controls.Add(Me.cmdMovNext)
        Me.Controls.Add(Me.cmdMovPrev)
        Me.Controls.Add(Me.cmdMovFirst)
        Me.Name = "ucMov"
        Me.Size = New System.Drawing.Size(308, 33)
        CType(Me.cboMov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboMov As C1.Win.C1List.C1Combo
    Friend WithEvents cmdMovLast As C1.Win.C1Input.C1Button
    Friend WithEvents cmdMovNext As C1.Win.C1Input.C1Button
    Friend WithEvents cmdMovPrev As C1.Win.C1Input.C1Button
    Friend WithEvents cmdMovFirst As C1.Win.C1Input.C1Button
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip

End Class
