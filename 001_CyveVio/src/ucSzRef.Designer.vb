<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSzRef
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSzRef))
        Me.lblSz = New C1.Win.C1Input.C1Label
        Me.grdSz = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.cmdCut = New C1.Win.C1Input.C1Button
        Me.cmdInsAbove = New C1.Win.C1Input.C1Button
        Me.cmdInsBelow = New C1.Win.C1Input.C1Button
        Me.cmdPaste = New C1.Win.C1Input.C1Button
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.lblSz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSz
        '
        Me.lblSz.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lblSz.ForeColor = System.Drawing.Color.Black
        Me.lblSz.Location = New System.Drawing.Point(0, 0)
        Me.lblSz.Name = "lblSz"
        Me.lblSz.Size = New System.Drawing.Size(152, 18)
        Me.lblSz.TabIndex = 153
        Me.lblSz.Tag = Nothing
        Me.lblSz.Text = "Size references"
        Me.lblSz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSz.TextDetached = True
        Me.lblSz.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdSz
        '
        Me.grdSz.AllowColMove = False
        Me.grdSz.AllowColSelect = False
        Me.grdSz.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.grdSz.AllowSort = False
        Me.grdSz.ColumnHeaders = False
        Me.grdSz.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdSz.Images.Add(CType(resources.GetObject("grdSz.Images"), System.Drawing.Image))
        Me.grdSz.Location = New System.Drawing.Point(158, 0)
        Me.grdSz.Name = "grdSz"
        Me.grdSz.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdSz.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdSz.PreviewInfo.ZoomFactor = 75
        Me.grdSz.PrintInfo.PageSettings = CType(resources.GetObject("grdSz.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdSz.Size = New System.Drawing.Size(412, 346)
        Me.grdSz.TabIndex = 0
        Me.grdSz.Text = "C1TrueDBGrid1"
        Me.grdSz.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdSz.PropBag = resources.GetString("grdSz.PropBag")
        '
        'cmdCut
        '
        Me.cmdCut.Image = My.Resources.Resources.Cut24
        Me.cmdCut.Location = New System.Drawing.Point(15, 22)
        Me.cmdCut.Name = "cmdCut"
        Me.cmdCut.Size = New System.Drawing.Size(30, 30)
        Me.cmdCut.TabIndex = 1
        Me.C1SuperTooltip.SetToolTip(Me.cmdCut, "Cut")
        Me.cmdCut.UseVisualStyleBackColor = True
        Me.cmdCut.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsAbove
        '
        Me.cmdInsAbove.Image = My.Resources.Resources.TableInsertAbove24
        Me.cmdInsAbove.Location = New System.Drawing.Point(87, 22)
        Me.cmdInsAbove.Name = "cmdInsAbove"
        Me.cmdInsAbove.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsAbove.TabIndex = 2
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsAbove, "Insert above")
        Me.cmdInsAbove.UseVisualStyleBackColor = True
        Me.cmdInsAbove.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsBelow
        '
        Me.cmdInsBelow.Image = My.Resources.Resources.TableInsertBelow24
        Me.cmdInsBelow.Location = New System.Drawing.Point(123, 22)
        Me.cmdInsBelow.Name = "cmdInsBelow"
        Me.cmdInsBelow.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsBelow.TabIndex = 3
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsBelow, "Insert below")
        Me.cmdInsBelow.UseVisualStyleBackColor = True
        Me.cmdInsBelow.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPaste
        '
        Me.cmdPaste.Image = My.Resources.Resources.Paste24
        Me.cmdPaste.Location = New System.Drawing.Point(51, 22)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(30, 30)
        Me.cmdPaste.TabIndex = 154
        Me.C1SuperTooltip.SetToolTip(Me.cmdPaste, "Paste")
        Me.cmdPaste.UseVisualStyleBackColor = True
        Me.cmdPaste.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1.0R
        '
        'ucSzRef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCut)
        Me.Controls.Add(Me.cmdInsAbove)
        Me.Controls.Add(Me.cmdInsBelow)
        Me.Controls.Add(Me.grdSz)
        Me.Controls.Add(Me.lblSz)
        Me.Name = "ucSzRef"
        Me.Size = New System.Drawing.Size(573, 346)
        CType(Me.lblSz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdSz As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents lblSz As C1.Win.C1Input.C1Label
    Friend WithEvents cmdCut As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsAbove As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsBelow As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPaste As C1.Win.C1Input.C1Button
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip

End Class
