<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSelGrd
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSelGrd))
        Me.grdSel = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        CType(Me.grdSel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdSel
        '
        Me.grdSel.AllowColSelect = False
        Me.grdSel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.grdSel.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdSel.Images.Add(CType(resources.GetObject("grdSel.Images"), System.Drawing.Image))
        Me.grdSel.Location = New System.Drawing.Point(0, 0)
        Me.grdSel.Name = "grdSel"
        Me.grdSel.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdSel.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdSel.PreviewInfo.ZoomFactor = 75.0R
        Me.grdSel.PrintInfo.PageSettings = CType(resources.GetObject("grdSel.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdSel.Size = New System.Drawing.Size(240, 150)
        Me.grdSel.TabIndex = 0
        Me.grdSel.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdSel.PropBag = resources.GetString("grdSel.PropBag")
        '
        'ucSelGrd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdSel)
        Me.Name = "ucSelGrd"
        Me.Size = New System.Drawing.Size(240, 150)
        CType(Me.grdSel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdSel As C1.Win.C1TrueDBGrid.C1TrueDBGrid

End Class
