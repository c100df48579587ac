<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGrdScl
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
    Friend WithEvents cmdSort As C1.Win.C1Input.C1Button
    Friend WithEvents cmdCut As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPaste As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsAbove As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsBelow As C1.Win.C1Input.C1Button
    Friend WithEvents grdScl As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents cboScl As C1.Win.C1TrueDBGrid.C1TrueDBDropdown

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGrdScl))
        Dim _Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Styles1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Styles2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim _Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Me.cmdSort = New C1.Win.C1Input.C1Button
        Me.cboScl = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.lblScl = New C1.Win.C1Input.C1Label
        Me.cmdCut = New C1.Win.C1Input.C1Button
        Me.cmdPaste = New C1.Win.C1Input.C1Button
        Me.cmdInsAbove = New C1.Win.C1Input.C1Button
        Me.cmdInsBelow = New C1.Win.C1Input.C1Button
        Me.grdScl = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.cboScl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblScl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdScl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSort
        '
        Me.cmdSort.Image = My.Resources.Resources.SortAZ24
        Me.cmdSort.Location = New System.Drawing.Point(119, 63)
        Me.cmdSort.Name = "cmdSort"
        Me.cmdSort.Size = New System.Drawing.Size(30, 30)
        Me.cmdSort.TabIndex = 135
        Me.C1SuperTooltip.SetToolTip(Me.cmdSort, "Sort")
        Me.cmdSort.UseVisualStyleBackColor = True
        Me.cmdSort.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cboScl
        '
        Me.cboScl.AllowColMove = False
        Me.cboScl.AllowColSelect = False
        Me.cboScl.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.AllRows
        Me.cboScl.AlternatingRows = False
        Me.cboScl.CaptionStyle = _Style1
        Me.cboScl.ColumnCaptionHeight = 17
        Me.cboScl.ColumnFooterHeight = 17
        Me.cboScl.ColumnHeaders = False
        Me.cboScl.EvenRowStyle = _Style2
        Me.cboScl.ExtendRightColumn = True
        Me.cboScl.FetchRowStyles = False
        Me.cboScl.FooterStyle = _Style3
        Me.cboScl.HeadingStyle = _Style4
        Me.cboScl.HighLightRowStyle = _Style5
        Me.cboScl.Images.Add(CType(resources.GetObject("cboScl.Images"), System.Drawing.Image))
        Me.cboScl.Location = New System.Drawing.Point(159, 85)
        Me.cboScl.Name = "cboScl"
        Me.cboScl.OddRowStyle = _Styles1
        Me.cboScl.RecordSelectorStyle = _Styles2
        Me.cboScl.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboScl.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboScl.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboScl.ScrollTips = False
        Me.cboScl.Size = New System.Drawing.Size(706, 150)
        Me.cboScl.Style = _Style6
        Me.cboScl.TabIndex = 129
        Me.cboScl.TabStop = False
        Me.cboScl.Visible = False
        Me.cboScl.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboScl.PropBag = resources.GetString("cboScl.PropBag")
        '
        'lblScl
        '
        Me.lblScl.Location = New System.Drawing.Point(2, 0)
        Me.lblScl.Name = "lblScl"
        Me.lblScl.Size = New System.Drawing.Size(151, 17)
        Me.lblScl.TabIndex = 128
        Me.lblScl.Tag = Nothing
        Me.lblScl.Text = "Scalers"
        Me.lblScl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblScl.TextDetached = True
        '
        'cmdCut
        '
        Me.cmdCut.Image = My.Resources.Resources.Cut24
        Me.cmdCut.Location = New System.Drawing.Point(11, 27)
        Me.cmdCut.Name = "cmdCut"
        Me.cmdCut.Size = New System.Drawing.Size(30, 30)
        Me.cmdCut.TabIndex = 134
        Me.C1SuperTooltip.SetToolTip(Me.cmdCut, "Cut")
        Me.cmdCut.UseVisualStyleBackColor = True
        Me.cmdCut.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPaste
        '
        Me.cmdPaste.Image = My.Resources.Resources.Paste24
        Me.cmdPaste.Location = New System.Drawing.Point(47, 27)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(30, 30)
        Me.cmdPaste.TabIndex = 133
        Me.C1SuperTooltip.SetToolTip(Me.cmdPaste, "Paste")
        Me.cmdPaste.UseVisualStyleBackColor = True
        Me.cmdPaste.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsAbove
        '
        Me.cmdInsAbove.Image = My.Resources.Resources.TableInsertAbove24
        Me.cmdInsAbove.Location = New System.Drawing.Point(83, 27)
        Me.cmdInsAbove.Name = "cmdInsAbove"
        Me.cmdInsAbove.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsAbove.TabIndex = 132
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsAbove, "Insert above")
        Me.cmdInsAbove.UseVisualStyleBackColor = True
        Me.cmdInsAbove.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsBelow
        '
        Me.cmdInsBelow.Image = My.Resources.Resources.TableInsertBelow24
        Me.cmdInsBelow.Location = New System.Drawing.Point(119, 27)
        Me.cmdInsBelow.Name = "cmdInsBelow"
        Me.cmdInsBelow.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsBelow.TabIndex = 131
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsBelow, "Insert below")
        Me.cmdInsBelow.UseVisualStyleBackColor = True
        Me.cmdInsBelow.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdScl
        '
        Me.grdScl.AllowColMove = False
        Me.grdScl.AllowColSelect = False
        Me.grdScl.AllowSort = False
        Me.grdScl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdScl.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdScl.Images.Add(CType(resources.GetObject("grdScl.Images"), System.Drawing.Image))
        Me.grdScl.Location = New System.Drawing.Point(159, 0)
        Me.grdScl.Name = "grdScl"
        Me.grdScl.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdScl.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdScl.PreviewInfo.ZoomFactor = 75
        Me.grdScl.PrintInfo.PageSettings = CType(resources.GetObject("grdScl.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdScl.Size = New System.Drawing.Size(729, 382)
        Me.grdScl.TabIndex = 130
        Me.grdScl.Text = "C1TrueDBGrid1"
        Me.grdScl.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdScl.PropBag = resources.GetString("grdScl.PropBag")
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1
        '
        'ucGrdScl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.cmdSort)
        Me.Controls.Add(Me.cmdCut)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdInsAbove)
        Me.Controls.Add(Me.cmdInsBelow)
        Me.Controls.Add(Me.grdScl)
        Me.Controls.Add(Me.cboScl)
        Me.Controls.Add(Me.lblScl)
        Me.Name = "ucGrdScl"
        Me.Size = New System.Drawing.Size(888, 382)
        CType(Me.cboScl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblScl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdScl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblScl As C1.Win.C1Input.C1Label
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip

End Class
