<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGrdPan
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGrdPan))
        Dim Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style7 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style8 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style9 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style10 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style11 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style12 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style13 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style14 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style15 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style16 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style17 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style18 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style19 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style20 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style21 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style22 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style23 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style24 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style25 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style26 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style27 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style28 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style29 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style30 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style31 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style32 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style33 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style34 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style35 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style36 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style37 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style38 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style39 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style40 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Me.cboRoute = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.cboGa = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.cboFbOver = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.cboPanStart = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.cboIdto = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.grdPan = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        CType(Me.cboRoute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFbOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPanStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboIdto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboRoute
        '
        Me.cboRoute.AllowColMove = False
        Me.cboRoute.AllowColSelect = False
        Me.cboRoute.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.cboRoute.AlternatingRows = False
        Me.cboRoute.CaptionStyle = Style1
        Me.cboRoute.ColumnCaptionHeight = 17
        Me.cboRoute.ColumnFooterHeight = 17
        Me.cboRoute.ColumnHeaders = False
        Me.cboRoute.EvenRowStyle = Style2
        Me.cboRoute.ExtendRightColumn = True
        Me.cboRoute.FetchRowStyles = False
        Me.cboRoute.FooterStyle = Style3
        Me.cboRoute.HeadingStyle = Style4
        Me.cboRoute.HighLightRowStyle = Style5
        Me.cboRoute.Images.Add(CType(resources.GetObject("cboRoute.Images"), System.Drawing.Image))
        Me.cboRoute.Location = New System.Drawing.Point(140, 21)
        Me.cboRoute.Name = "cboRoute"
        Me.cboRoute.OddRowStyle = Style6
        Me.cboRoute.RecordSelectorStyle = Style7
        Me.cboRoute.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboRoute.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboRoute.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboRoute.ScrollTips = False
        Me.cboRoute.Size = New System.Drawing.Size(706, 39)
        Me.cboRoute.Style = Style8
        Me.cboRoute.TabIndex = 165
        Me.cboRoute.TabStop = False
        Me.cboRoute.Visible = False
        Me.cboRoute.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboRoute.PropBag = resources.GetString("cboRoute.PropBag")
        '
        'cboGa
        '
        Me.cboGa.AllowColMove = False
        Me.cboGa.AllowColSelect = False
        Me.cboGa.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.cboGa.AlternatingRows = False
        Me.cboGa.CaptionStyle = Style9
        Me.cboGa.ColumnCaptionHeight = 17
        Me.cboGa.ColumnFooterHeight = 17
        Me.cboGa.ColumnHeaders = False
        Me.cboGa.EvenRowStyle = Style10
        Me.cboGa.ExtendRightColumn = True
        Me.cboGa.FetchRowStyles = False
        Me.cboGa.FooterStyle = Style11
        Me.cboGa.HeadingStyle = Style12
        Me.cboGa.HighLightRowStyle = Style13
        Me.cboGa.Images.Add(CType(resources.GetObject("cboGa.Images"), System.Drawing.Image))
        Me.cboGa.Location = New System.Drawing.Point(117, 46)
        Me.cboGa.Name = "cboGa"
        Me.cboGa.OddRowStyle = Style14
        Me.cboGa.RecordSelectorStyle = Style15
        Me.cboGa.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboGa.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboGa.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboGa.ScrollTips = False
        Me.cboGa.Size = New System.Drawing.Size(706, 39)
        Me.cboGa.Style = Style16
        Me.cboGa.TabIndex = 164
        Me.cboGa.TabStop = False
        Me.cboGa.Visible = False
        Me.cboGa.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboGa.PropBag = resources.GetString("cboGa.PropBag")
        '
        'cboFbOver
        '
        Me.cboFbOver.AllowColMove = False
        Me.cboFbOver.AllowColSelect = False
        Me.cboFbOver.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.cboFbOver.AlternatingRows = False
        Me.cboFbOver.CaptionStyle = Style17
        Me.cboFbOver.ColumnCaptionHeight = 17
        Me.cboFbOver.ColumnFooterHeight = 17
        Me.cboFbOver.ColumnHeaders = False
        Me.cboFbOver.EvenRowStyle = Style18
        Me.cboFbOver.ExtendRightColumn = True
        Me.cboFbOver.FetchRowStyles = False
        Me.cboFbOver.FooterStyle = Style19
        Me.cboFbOver.HeadingStyle = Style20
        Me.cboFbOver.HighLightRowStyle = Style21
        Me.cboFbOver.Images.Add(CType(resources.GetObject("cboFbOver.Images"), System.Drawing.Image))
        Me.cboFbOver.Location = New System.Drawing.Point(95, 31)
        Me.cboFbOver.Name = "cboFbOver"
        Me.cboFbOver.OddRowStyle = Style22
        Me.cboFbOver.RecordSelectorStyle = Style23
        Me.cboFbOver.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboFbOver.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboFbOver.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboFbOver.ScrollTips = False
        Me.cboFbOver.Size = New System.Drawing.Size(706, 39)
        Me.cboFbOver.Style = Style24
        Me.cboFbOver.TabIndex = 163
        Me.cboFbOver.TabStop = False
        Me.cboFbOver.Visible = False
        Me.cboFbOver.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboFbOver.PropBag = resources.GetString("cboFbOver.PropBag")
        '
        'cboPanStart
        '
        Me.cboPanStart.AllowColMove = False
        Me.cboPanStart.AllowColSelect = False
        Me.cboPanStart.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.AllRows
        Me.cboPanStart.AlternatingRows = False
        Me.cboPanStart.CaptionStyle = Style25
        Me.cboPanStart.ColumnCaptionHeight = 17
        Me.cboPanStart.ColumnFooterHeight = 17
        Me.cboPanStart.ColumnHeaders = False
        Me.cboPanStart.EvenRowStyle = Style26
        Me.cboPanStart.ExtendRightColumn = True
        Me.cboPanStart.FetchRowStyles = False
        Me.cboPanStart.FooterStyle = Style27
        Me.cboPanStart.HeadingStyle = Style28
        Me.cboPanStart.HighLightRowStyle = Style29
        Me.cboPanStart.Images.Add(CType(resources.GetObject("cboPanStart.Images"), System.Drawing.Image))
        Me.cboPanStart.Location = New System.Drawing.Point(77, 21)
        Me.cboPanStart.Name = "cboPanStart"
        Me.cboPanStart.OddRowStyle = Style30
        Me.cboPanStart.RecordSelectorStyle = Style31
        Me.cboPanStart.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboPanStart.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboPanStart.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboPanStart.ScrollTips = False
        Me.cboPanStart.Size = New System.Drawing.Size(706, 39)
        Me.cboPanStart.Style = Style32
        Me.cboPanStart.TabIndex = 162
        Me.cboPanStart.TabStop = False
        Me.cboPanStart.Visible = False
        Me.cboPanStart.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboPanStart.PropBag = resources.GetString("cboPanStart.PropBag")
        '
        'cboIdto
        '
        Me.cboIdto.AllowColMove = False
        Me.cboIdto.AllowColSelect = False
        Me.cboIdto.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.cboIdto.AlternatingRows = False
        Me.cboIdto.CaptionStyle = Style33
        Me.cboIdto.ColumnCaptionHeight = 17
        Me.cboIdto.ColumnFooterHeight = 17
        Me.cboIdto.ColumnHeaders = False
        Me.cboIdto.EvenRowStyle = Style34
        Me.cboIdto.ExtendRightColumn = True
        Me.cboIdto.FetchRowStyles = False
        Me.cboIdto.FooterStyle = Style35
        Me.cboIdto.HeadingStyle = Style36
        Me.cboIdto.HighLightRowStyle = Style37
        Me.cboIdto.Images.Add(CType(resources.GetObject("cboIdto.Images"), System.Drawing.Image))
        Me.cboIdto.Location = New System.Drawing.Point(69, 14)
        Me.cboIdto.Name = "cboIdto"
        Me.cboIdto.OddRowStyle = Style38
        Me.cboIdto.RecordSelectorStyle = Style39
        Me.cboIdto.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.cboIdto.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.cboIdto.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboIdto.ScrollTips = False
        Me.cboIdto.Size = New System.Drawing.Size(706, 39)
        Me.cboIdto.Style = Style40
        Me.cboIdto.TabIndex = 161
        Me.cboIdto.TabStop = False
        Me.cboIdto.Visible = False
        Me.cboIdto.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.cboIdto.PropBag = resources.GetString("cboIdto.PropBag")
        '
        'grdPan
        '
        Me.grdPan.AllowColSelect = False
        Me.grdPan.AllowSort = False
        Me.grdPan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdPan.FetchRowStyles = True
        Me.grdPan.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdPan.Images.Add(CType(resources.GetObject("grdPan.Images"), System.Drawing.Image))
        Me.grdPan.Location = New System.Drawing.Point(0, 0)
        Me.grdPan.Name = "grdPan"
        Me.grdPan.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdPan.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdPan.PreviewInfo.ZoomFactor = 75
        Me.grdPan.PrintInfo.PageSettings = CType(resources.GetObject("grdPan.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdPan.Size = New System.Drawing.Size(894, 82)
        Me.grdPan.TabIndex = 160
        Me.grdPan.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdPan.PropBag = resources.GetString("grdPan.PropBag")
        '
        'ucGrdPan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.cboRoute)
        Me.Controls.Add(Me.cboGa)
        Me.Controls.Add(Me.cboFbOver)
        Me.Controls.Add(Me.cboPanStart)
        Me.Controls.Add(Me.cboIdto)
        Me.Controls.Add(Me.grdPan)
        Me.Name = "ucGrdPan"
        Me.Size = New System.Drawing.Size(895, 82)
        CType(Me.cboRoute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFbOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPanStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboIdto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cboRoute As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents cboGa As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents cboFbOver As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents cboPanStart As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents cboIdto As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents grdPan As C1.Win.C1TrueDBGrid.C1TrueDBGrid

End Class
