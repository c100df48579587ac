<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHist
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucHist))
        Me.txtHistDescr = New C1.Win.C1Input.C1TextBox
        Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.cmdHistPrint = New C1.Win.C1Input.C1Button
        Me.cmdHistNew = New C1.Win.C1Input.C1Button
        Me.cmdPrintThis = New C1.Win.C1Input.C1Button
        Me.grdHist = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        CType(Me.txtHistDescr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtHistDescr
        '
        Me.txtHistDescr.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.txtHistDescr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHistDescr.Location = New System.Drawing.Point(326, 2)
        Me.txtHistDescr.Multiline = True
        Me.txtHistDescr.Name = "txtHistDescr"
        Me.txtHistDescr.Size = New System.Drawing.Size(573, 428)
        Me.txtHistDescr.TabIndex = 7
        Me.txtHistDescr.Tag = Nothing
        Me.txtHistDescr.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.txtHistDescr.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'C1SuperTooltip
        '
        Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip.Opacity = 1
        '
        'cmdHistPrint
        '
        Me.cmdHistPrint.Image = My.Resources.Resources.printall24
        Me.cmdHistPrint.Location = New System.Drawing.Point(75, 436)
        Me.cmdHistPrint.Name = "cmdHistPrint"
        Me.cmdHistPrint.Size = New System.Drawing.Size(30, 30)
        Me.cmdHistPrint.TabIndex = 6
        Me.C1SuperTooltip.SetToolTip(Me.cmdHistPrint, "Print all history items")
        Me.cmdHistPrint.UseVisualStyleBackColor = True
        Me.cmdHistPrint.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdHistNew
        '
        Me.cmdHistNew.Image = My.Resources.Resources._new
        Me.cmdHistNew.Location = New System.Drawing.Point(3, 436)
        Me.cmdHistNew.Name = "cmdHistNew"
        Me.cmdHistNew.Size = New System.Drawing.Size(30, 30)
        Me.cmdHistNew.TabIndex = 5
        Me.C1SuperTooltip.SetToolTip(Me.cmdHistNew, "New")
        Me.cmdHistNew.UseVisualStyleBackColor = True
        Me.cmdHistNew.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPrintThis
        '
        Me.cmdPrintThis.Image = My.Resources.Resources.print24
        Me.cmdPrintThis.Location = New System.Drawing.Point(39, 436)
        Me.cmdPrintThis.Name = "cmdPrintThis"
        Me.cmdPrintThis.Size = New System.Drawing.Size(30, 30)
        Me.cmdPrintThis.TabIndex = 8
        Me.C1SuperTooltip.SetToolTip(Me.cmdPrintThis, "Print single history item")
        Me.cmdPrintThis.UseVisualStyleBackColor = True
        Me.cmdPrintThis.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdHist
        '
        Me.grdHist.AllowColMove = False
        Me.grdHist.AllowColSelect = False
        Me.grdHist.AllowSort = False
        Me.grdHist.AllowUpdate = False
        Me.grdHist.AllowUpdateOnBlur = False
        Me.grdHist.EditDropDown = False
        Me.grdHist.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdHist.Images.Add(CType(resources.GetObject("grdHist.Images"), System.Drawing.Image))
        Me.grdHist.Location = New System.Drawing.Point(0, 0)
        Me.grdHist.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.grdHist.Name = "grdHist"
        Me.grdHist.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdHist.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdHist.PreviewInfo.ZoomFactor = 75
        Me.grdHist.PrintInfo.PageSettings = CType(resources.GetObject("grdHist.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdHist.Size = New System.Drawing.Size(320, 430)
        Me.grdHist.TabIndex = 4
        Me.grdHist.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdHist.PropBag = resources.GetString("grdHist.PropBag")
        '
        'ucHist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.cmdPrintThis)
        Me.Controls.Add(Me.txtHistDescr)
        Me.Controls.Add(Me.cmdHistPrint)
        Me.Controls.Add(Me.cmdHistNew)
        Me.Controls.Add(Me.grdHist)
        Me.Name = "ucHist"
        Me.Size = New System.Drawing.Size(900, 469)
        CType(Me.txtHistDescr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtHistDescr As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdHistPrint As C1.Win.C1Input.C1Button
    Friend WithEvents cmdHistNew As C1.Win.C1Input.C1Button
    Friend WithEvents grdHist As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents cmdPrintThis As C1.Win.C1Input.C1Button

End Class
