Partial Class ucGcGrp
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGcGrp))
        Me.tabPg = New C1.Win.C1Command.C1DockingTab()
        Me.tabPgGcDtl = New C1.Win.C1Command.C1DockingTabPage()
        Me.grdGcGrpSz = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.grdGcGrpPan = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.grdGcGrp = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.tabPgGcEdt = New C1.Win.C1Command.C1DockingTabPage()
        Me.grdTxt = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.panButSel = New System.Windows.Forms.Panel()
        Me.cmdAuto = New C1.Win.C1Input.C1Button()
        Me.cmdClearSel = New C1.Win.C1Input.C1Button()
        Me.cmdCancel = New C1.Win.C1Input.C1Button()
        Me.cmdSave = New C1.Win.C1Input.C1Button()
        Me.cmdSavePrev = New C1.Win.C1Input.C1Button()
        Me.cmdSaveNext = New C1.Win.C1Input.C1Button()
        Me.lblSel = New C1.Win.C1Input.C1Label()
        Me.grdSel = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.lblYItem = New C1.Win.C1Input.C1Label()
        Me.grdYItem = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.tabPg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPg.SuspendLayout()
        Me.tabPgGcDtl.SuspendLayout()
        CType(Me.grdGcGrpSz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdGcGrpPan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdGcGrp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPgGcEdt.SuspendLayout()
        CType(Me.grdTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButSel.SuspendLayout()
        CType(Me.lblSel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblYItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdYItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabPg
        '
        Me.tabPg.Controls.Add(Me.tabPgGcDtl)
        Me.tabPg.Controls.Add(Me.tabPgGcEdt)
        Me.tabPg.Location = New System.Drawing.Point(0, 0)
        Me.tabPg.Name = "tabPg"
        Me.tabPg.SelectedIndex = 2
        Me.tabPg.Size = New System.Drawing.Size(901, 487)
        Me.tabPg.TabIndex = 0
        Me.tabPg.TabsSpacing = 5
        Me.tabPg.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.tabPg.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabPg.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tabPgGcDtl
        '
        Me.tabPgGcDtl.Controls.Add(Me.grdGcGrpSz)
        Me.tabPgGcDtl.Controls.Add(Me.grdGcGrpPan)
        Me.tabPgGcDtl.Controls.Add(Me.grdGcGrp)
        Me.tabPgGcDtl.Location = New System.Drawing.Point(1, 24)
        Me.tabPgGcDtl.Name = "tabPgGcDtl"
        Me.tabPgGcDtl.Size = New System.Drawing.Size(899, 462)
        Me.tabPgGcDtl.TabIndex = 0
        Me.tabPgGcDtl.Text = "1"
        '
        'grdGcGrpSz
        '
        Me.grdGcGrpSz.AllowColMove = False
        Me.grdGcGrpSz.AllowColSelect = False
        Me.grdGcGrpSz.AllowFilter = False
        Me.grdGcGrpSz.AllowSort = False
        Me.grdGcGrpSz.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdGcGrpSz.Images.Add(CType(resources.GetObject("grdGcGrpSz.Images"), System.Drawing.Image))
        Me.grdGcGrpSz.Location = New System.Drawing.Point(171, 158)
        Me.grdGcGrpSz.Name = "grdGcGrpSz"
        Me.grdGcGrpSz.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdGcGrpSz.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdGcGrpSz.PreviewInfo.ZoomFactor = 75.0R
        Me.grdGcGrpSz.PrintInfo.PageSettings = CType(resources.GetObject("grdGcGrpSz.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdGcGrpSz.Size = New System.Drawing.Size(729, 73)
        Me.grdGcGrpSz.TabIndex = 153
        Me.grdGcGrpSz.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdGcGrpSz.PropBag = resources.GetString("grdGcGrpSz.PropBag")
        '
        'grdGcGrpPan
        '
        Me.grdGcGrpPan.AllowColMove = False
        Me.grdGcGrpPan.AllowColSelect = False
        Me.grdGcGrpPan.AllowFilter = False
        Me.grdGcGrpPan.AllowSort = False
        Me.grdGcGrpPan.FetchRowStyles = True
        Me.grdGcGrpPan.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdGcGrpPan.Images.Add(CType(resources.GetObject("grdGcGrpPan.Images"), System.Drawing.Image))
        Me.grdGcGrpPan.Location = New System.Drawing.Point(171, 79)
        Me.grdGcGrpPan.Name = "grdGcGrpPan"
        Me.grdGcGrpPan.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdGcGrpPan.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdGcGrpPan.PreviewInfo.ZoomFactor = 75.0R
        Me.grdGcGrpPan.PrintInfo.PageSettings = CType(resources.GetObject("grdGcGrpPan.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdGcGrpPan.Size = New System.Drawing.Size(729, 73)
        Me.grdGcGrpPan.TabIndex = 152
        Me.grdGcGrpPan.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdGcGrpPan.PropBag = resources.GetString("grdGcGrpPan.PropBag")
        '
        'grdGcGrp
        '
        Me.grdGcGrp.AllowColMove = False
        Me.grdGcGrp.AllowColSelect = False
        Me.grdGcGrp.AllowFilter = False
        Me.grdGcGrp.AllowSort = False
        Me.grdGcGrp.FetchRowStyles = True
        Me.grdGcGrp.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdGcGrp.Images.Add(CType(resources.GetObject("grdGcGrp.Images"), System.Drawing.Image))
        Me.grdGcGrp.Location = New System.Drawing.Point(171, 0)
        Me.grdGcGrp.Name = "grdGcGrp"
        Me.grdGcGrp.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdGcGrp.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdGcGrp.PreviewInfo.ZoomFactor = 75.0R
        Me.grdGcGrp.PrintInfo.PageSettings = CType(resources.GetObject("grdGcGrp.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdGcGrp.Size = New System.Drawing.Size(729, 73)
        Me.grdGcGrp.TabIndex = 151
        Me.grdGcGrp.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdGcGrp.PropBag = resources.GetString("grdGcGrp.PropBag")
        '
        'tabPgGcEdt
        '
        Me.tabPgGcEdt.Controls.Add(Me.grdTxt)
        Me.tabPgGcEdt.Controls.Add(Me.panButSel)
        Me.tabPgGcEdt.Controls.Add(Me.lblSel)
        Me.tabPgGcEdt.Controls.Add(Me.grdSel)
        Me.tabPgGcEdt.Controls.Add(Me.lblYItem)
        Me.tabPgGcEdt.Controls.Add(Me.grdYItem)
        Me.tabPgGcEdt.Location = New System.Drawing.Point(1, 24)
        Me.tabPgGcEdt.Name = "tabPgGcEdt"
        Me.tabPgGcEdt.Size = New System.Drawing.Size(899, 462)
        Me.tabPgGcEdt.TabIndex = 1
        Me.tabPgGcEdt.Text = "2"
        '
        'grdTxt
        '
        Me.grdTxt.AllowColMove = False
        Me.grdTxt.AllowColSelect = False
        Me.grdTxt.AllowSort = False
        Me.grdTxt.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdTxt.Images.Add(CType(resources.GetObject("grdTxt.Images"), System.Drawing.Image))
        Me.grdTxt.Location = New System.Drawing.Point(139, 75)
        Me.grdTxt.Name = "grdTxt"
        Me.grdTxt.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdTxt.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdTxt.PreviewInfo.ZoomFactor = 75.0R
        Me.grdTxt.PrintInfo.PageSettings = CType(resources.GetObject("grdTxt.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdTxt.Size = New System.Drawing.Size(757, 158)
        Me.grdTxt.TabIndex = 159
        Me.grdTxt.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdTxt.PropBag = resources.GetString("grdTxt.PropBag")
        '
        'panButSel
        '
        Me.panButSel.Controls.Add(Me.cmdAuto)
        Me.panButSel.Controls.Add(Me.cmdClearSel)
        Me.panButSel.Controls.Add(Me.cmdCancel)
        Me.panButSel.Controls.Add(Me.cmdSave)
        Me.panButSel.Controls.Add(Me.cmdSavePrev)
        Me.panButSel.Controls.Add(Me.cmdSaveNext)
        Me.panButSel.Location = New System.Drawing.Point(139, 427)
        Me.panButSel.Name = "panButSel"
        Me.panButSel.Size = New System.Drawing.Size(200, 33)
        Me.panButSel.TabIndex = 158
        '
        'cmdAuto
        '
        Me.cmdAuto.Image = My.Resources.Resources.AutoMove24
        Me.cmdAuto.Location = New System.Drawing.Point(169, 1)
        Me.cmdAuto.Name = "cmdAuto"
        Me.cmdAuto.Size = New System.Drawing.Size(30, 30)
        Me.cmdAuto.TabIndex = 156
        Me.cmdAuto.Tag = "Y"
        Me.C1SuperTooltip.SetToolTip(Me.cmdAuto, "Automatically move to next item")
        Me.cmdAuto.UseVisualStyleBackColor = True
        Me.cmdAuto.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdClearSel
        '
        Me.cmdClearSel.Image = My.Resources.Resources.delete24
        Me.cmdClearSel.Location = New System.Drawing.Point(34, 1)
        Me.cmdClearSel.Name = "cmdClearSel"
        Me.cmdClearSel.Size = New System.Drawing.Size(30, 30)
        Me.cmdClearSel.TabIndex = 155
        Me.C1SuperTooltip.SetToolTip(Me.cmdClearSel, "Clear selection")
        Me.cmdClearSel.UseVisualStyleBackColor = True
        Me.cmdClearSel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdCancel
        '
        Me.cmdCancel.Image = My.Resources.Resources.close24
        Me.cmdCancel.Location = New System.Drawing.Point(1, 1)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(30, 30)
        Me.cmdCancel.TabIndex = 154
        Me.C1SuperTooltip.SetToolTip(Me.cmdCancel, "Cancel")
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.save24
        Me.cmdSave.Location = New System.Drawing.Point(101, 1)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(30, 30)
        Me.cmdSave.TabIndex = 153
        Me.C1SuperTooltip.SetToolTip(Me.cmdSave, "Save")
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSavePrev
        '
        Me.cmdSavePrev.Image = My.Resources.Resources.SavePrev24
        Me.cmdSavePrev.Location = New System.Drawing.Point(68, 1)
        Me.cmdSavePrev.Name = "cmdSavePrev"
        Me.cmdSavePrev.Size = New System.Drawing.Size(30, 30)
        Me.cmdSavePrev.TabIndex = 152
        Me.C1SuperTooltip.SetToolTip(Me.cmdSavePrev, "Save and move to the previous item")
        Me.cmdSavePrev.UseVisualStyleBackColor = True
        Me.cmdSavePrev.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSaveNext
        '
        Me.cmdSaveNext.Image = My.Resources.Resources.SaveNext24
        Me.cmdSaveNext.Location = New System.Drawing.Point(135, 1)
        Me.cmdSaveNext.Name = "cmdSaveNext"
        Me.cmdSaveNext.Size = New System.Drawing.Size(30, 30)
        Me.cmdSaveNext.TabIndex = 151
        Me.C1SuperTooltip.SetToolTip(Me.cmdSaveNext, "Save and move to the next item")
        Me.cmdSaveNext.UseVisualStyleBackColor = True
        Me.cmdSaveNext.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lblSel
        '
        Me.lblSel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lblSel.ForeColor = System.Drawing.Color.Black
        Me.lblSel.Location = New System.Drawing.Point(3, 78)
        Me.lblSel.Name = "lblSel"
        Me.lblSel.Size = New System.Drawing.Size(130, 18)
        Me.lblSel.TabIndex = 157
        Me.lblSel.Tag = Nothing
        Me.lblSel.Text = "Selection"
        Me.lblSel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSel.TextDetached = True
        Me.lblSel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdSel
        '
        Me.grdSel.AllowColMove = False
        Me.grdSel.AllowColSelect = False
        Me.grdSel.AllowSort = False
        Me.grdSel.FetchRowStyles = True
        Me.grdSel.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdSel.Images.Add(CType(resources.GetObject("grdSel.Images"), System.Drawing.Image))
        Me.grdSel.Location = New System.Drawing.Point(139, 75)
        Me.grdSel.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.grdSel.Name = "grdSel"
        Me.grdSel.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdSel.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdSel.PreviewInfo.ZoomFactor = 75.0R
        Me.grdSel.PrintInfo.PageSettings = CType(resources.GetObject("grdSel.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdSel.Size = New System.Drawing.Size(757, 350)
        Me.grdSel.TabIndex = 156
        Me.grdSel.Text = "C1TrueDBGrid1"
        Me.grdSel.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdSel.PropBag = resources.GetString("grdSel.PropBag")
        '
        'lblYItem
        '
        Me.lblYItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lblYItem.ForeColor = System.Drawing.Color.Black
        Me.lblYItem.Location = New System.Drawing.Point(2, 1)
        Me.lblYItem.Name = "lblYItem"
        Me.lblYItem.Size = New System.Drawing.Size(131, 18)
        Me.lblYItem.TabIndex = 155
        Me.lblYItem.Tag = Nothing
        Me.lblYItem.Text = "Size/Panel"
        Me.lblYItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblYItem.TextDetached = True
        Me.lblYItem.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdYItem
        '
        Me.grdYItem.AllowColMove = False
        Me.grdYItem.AllowColSelect = False
        Me.grdYItem.AllowSort = False
        Me.grdYItem.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdYItem.Images.Add(CType(resources.GetObject("grdYItem.Images"), System.Drawing.Image))
        Me.grdYItem.Location = New System.Drawing.Point(139, 1)
        Me.grdYItem.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.grdYItem.Name = "grdYItem"
        Me.grdYItem.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdYItem.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdYItem.PreviewInfo.ZoomFactor = 75.0R
        Me.grdYItem.PrintInfo.PageSettings = CType(resources.GetObject("grdYItem.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdYItem.Size = New System.Drawing.Size(757, 68)
        Me.grdYItem.TabIndex = 154
        Me.grdYItem.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdYItem.PropBag = resources.GetString("grdYItem.PropBag")
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1.0R
        '
        'ucGcGrp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.tabPg)
        Me.Name = "ucGcGrp"
        Me.Size = New System.Drawing.Size(901, 487)
        CType(Me.tabPg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPg.ResumeLayout(False)
        Me.tabPgGcDtl.ResumeLayout(False)
        CType(Me.grdGcGrpSz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdGcGrpPan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdGcGrp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPgGcEdt.ResumeLayout(False)
        CType(Me.grdTxt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButSel.ResumeLayout(False)
        CType(Me.lblSel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdYItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabPg As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabPgGcDtl As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabPgGcEdt As C1.Win.C1Command.C1DockingTabPage
End Class
