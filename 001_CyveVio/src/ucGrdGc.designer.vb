<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGrdGc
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
        Dim Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGrdGc))
        Dim Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style7 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style8 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Me.cmdCut = New C1.Win.C1Input.C1Button
        Me.cmdPaste = New C1.Win.C1Input.C1Button
        Me.cmdInsAbove = New C1.Win.C1Input.C1Button
        Me.cmdInsBelow = New C1.Win.C1Input.C1Button
        Me.lblGc = New C1.Win.C1Input.C1Label
        Me.cboGc = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.grdGc = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.lblGc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdGc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCut
        '
        Me.cmdCut.Image = My.Resources.Cut24
        Me.cmdCut.Location = New System.Drawing.Point(11, 33)
        Me.cmdCut.Name = "cmdCut"
        Me.cmdCut.Size = New System.Drawing.Size(30, 30)
        Me.cmdCut.TabIndex = 146
        Me.C1SuperTooltip.SetToolTip(Me.cmdCut, "Cut")
        Me.cmdCut.UseVisualStyleBackColor = True
        Me.cmdCut.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPaste
        '
        Me.cmdPaste.Image = My.Resources.Paste24
        Me.cmdPaste.Location = New System.Drawing.Point(47, 33)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(30, 30)
        Me.cmdPaste.TabIndex = 145
        Me.C1SuperTooltip.SetToolTip(Me.cmdPaste, "Paste")
        Me.cmdPaste.UseVisualStyleBackColor = True
        Me.cmdPaste.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsAbove
        '
        Me.cmdInsAbove.Image = My.Resources.TableInsertAbove24
        Me.cmdInsAbove.Location = New System.Drawing.Point(83, 33)
        Me.cmdInsAbove.Name = "cmdInsAbove"
        Me.cmdInsAbove.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsAbove.TabIndex = 144
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsAbove, "Insert above")
        Me.cmdInsAbove.UseVisualStyleBackColor = True
        Me.cmdInsAbove.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdInsBelow
        '
        Me.cmdInsBelow.Image = My.Resources.TableInsertBelow24
        Me.cmdInsBelow.Location = New System.Drawing.Point(119, 33)
        Me.cmdInsBelow.Name = "cmdInsBelow"
        Me.cmdInsBelow.Size = New System.Drawing.Size(30, 30)
        Me.cmdInsBelow.TabIndex = 143
        Me.C1SuperTooltip.SetToolTip(Me.cmdInsBelow, "Insert below")
        Me.cmdInsBelow.UseVisualStyleBackColor = True
        Me.cmdInsBelow.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lblGc
        '
        Me.lblGc.Location = New System.Drawing.Point(2, 2)
        Me.lblGc.Name = "lblGc"
        Me.lblGc.Size = New System.Drawing.Size(151, 28)
        Me.lblGc.TabIndex = 142
        Me.lblGc.Tag = Nothing
        Me.lblGc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblGc.TextDetached = True
        '
        'cboGc
        '
        Me.cboGc.AllowColMove = False
        Me.cboGc.AllowColSelect = False
        Me.cboGc.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.AllRows
        Me.cboGc.AlternatingRows = False
        Me.cboGc.CaptionStyle = Style1
        Me.cboGc.ColumnCaptionHeight = 17
        Me.cboGc.ColumnFooterHeight = 17
        Me.cboGc.ColumnHeaders = False
        Me.cboGc.EvenRowStyle = Style2
        Me.cboGc.ExtendRightColumn = True
        Me.cboGc.FetchRowStyles = False
        Me.cboGc.FooterStyle = Style3
        Me.cboGc.HeadingStyle = Style4
        Me.cboGc.HighLightRowStyle = Style5
        Me.cboGc.Images.Add(CType(resources.GetObject("cboGc.Images"), System.Drawing.Image))
        Me.cboGc.Location = New System.Drawing.Point(162, 10)
        Me.cboGc.Name = "cboGc"
        Me.cboGc.OddRowStyle = Style6
        Me.cboGc.RecordSelectorStyle = Style7
        Me.cboGc.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboGc.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboGc.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboGc.ScrollTips = False
        Me.cboGc.Size = New System.Drawing.Size(706, 39)
        Me.cboGc.Style = Style8
        Me.cboGc.TabIndex = 141
        Me.cboGc.TabStop = False
        Me.cboGc.Visible = False
        Me.cboGc.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboGc.PropBag = resources.GetString("cboGc.PropBag")
        '
        'grdGc
        '
        Me.grdGc.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdGc.Images.Add(CType(resources.GetObject("grdGc.Images"), System.Drawing.Image))
        Me.grdGc.Location = New System.Drawing.Point(160, 0)
        Me.grdGc.Name = "grdGc"
        Me.grdGc.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdGc.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdGc.PreviewInfo.ZoomFactor = 75
        Me.grdGc.PrintInfo.PageSettings = CType(resources.GetObject("grdGc.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdGc.Size = New System.Drawing.Size(729, 67)
        Me.grdGc.TabIndex = 140
        Me.grdGc.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdGc.PropBag = resources.GetString("grdGc.PropBag")
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1
        '
        'ucGrdGc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.cmdCut)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdInsAbove)
        Me.Controls.Add(Me.cmdInsBelow)
        Me.Controls.Add(Me.lblGc)
        Me.Controls.Add(Me.cboGc)
        Me.Controls.Add(Me.grdGc)
        Me.Name = "ucGrdGc"
        Me.Size = New System.Drawing.Size(889, 67)
        CType(Me.lblGc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdGc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCut As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPaste As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsAbove As C1.Win.C1Input.C1Button
    Friend WithEvents cmdInsBelow As C1.Win.C1Input.C1Button
    Friend WithEvents lblGc As C1.Win.C1Input.C1Label
    Friend WithEvents cboGc As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents grdGc As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip

End Class
