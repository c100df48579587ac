<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFiles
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFiles))
        Me.pictFiles = New C1.Win.C1Input.C1PictureBox()
        Me.cmdFilesEdit = New C1.Win.C1Input.C1Button()
        Me.cmdFilesOpen = New C1.Win.C1Input.C1Button()
        Me.cmdFilesDel = New C1.Win.C1Input.C1Button()
        Me.cmdFilesNew = New C1.Win.C1Input.C1Button()
        Me.grdFiles = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        CType(Me.pictFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pictFiles
        '
        Me.pictFiles.Location = New System.Drawing.Point(485, 3)
        Me.pictFiles.Name = "pictFiles"
        Me.pictFiles.Size = New System.Drawing.Size(415, 461)
        Me.pictFiles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictFiles.TabIndex = 13
        Me.pictFiles.TabStop = False
        '
        'cmdFilesEdit
        '
        Me.cmdFilesEdit.Image = My.Resources.Resources.edit24
        Me.cmdFilesEdit.Location = New System.Drawing.Point(39, 437)
        Me.cmdFilesEdit.Name = "cmdFilesEdit"
        Me.cmdFilesEdit.Size = New System.Drawing.Size(30, 30)
        Me.cmdFilesEdit.TabIndex = 12
        Me.cmdFilesEdit.UseVisualStyleBackColor = True
        Me.cmdFilesEdit.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdFilesOpen
        '
        Me.cmdFilesOpen.Image = My.Resources.Resources.open24
        Me.cmdFilesOpen.Location = New System.Drawing.Point(111, 437)
        Me.cmdFilesOpen.Name = "cmdFilesOpen"
        Me.cmdFilesOpen.Size = New System.Drawing.Size(30, 30)
        Me.cmdFilesOpen.TabIndex = 11
        Me.cmdFilesOpen.UseVisualStyleBackColor = True
        Me.cmdFilesOpen.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdFilesDel
        '
        Me.cmdFilesDel.Image = My.Resources.Resources.delete24
        Me.cmdFilesDel.Location = New System.Drawing.Point(75, 437)
        Me.cmdFilesDel.Name = "cmdFilesDel"
        Me.cmdFilesDel.Size = New System.Drawing.Size(30, 30)
        Me.cmdFilesDel.TabIndex = 10
        Me.cmdFilesDel.UseVisualStyleBackColor = True
        Me.cmdFilesDel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdFilesNew
        '
        Me.cmdFilesNew.Image = My.Resources.Resources._new
        Me.cmdFilesNew.Location = New System.Drawing.Point(3, 436)
        Me.cmdFilesNew.Name = "cmdFilesNew"
        Me.cmdFilesNew.Size = New System.Drawing.Size(30, 30)
        Me.cmdFilesNew.TabIndex = 9
        Me.cmdFilesNew.UseVisualStyleBackColor = True
        Me.cmdFilesNew.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'grdFiles
        '
        Me.grdFiles.AllowUpdate = False
        Me.grdFiles.GroupByCaption = "Drag a column header here to group by that column"
        Me.grdFiles.Images.Add(CType(resources.GetObject("grdFiles.Images"), System.Drawing.Image))
        Me.grdFiles.Location = New System.Drawing.Point(-1, 1)
        Me.grdFiles.Name = "grdFiles"
        Me.grdFiles.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdFiles.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.grdFiles.PreviewInfo.ZoomFactor = 75
        Me.grdFiles.PrintInfo.PageSettings = CType(resources.GetObject("grdFiles.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.grdFiles.Size = New System.Drawing.Size(481, 429)
        Me.grdFiles.TabIndex = 8
        Me.grdFiles.Text = "C1TrueDBGrid1"
        Me.grdFiles.VisualStyle = C1.Win.C1TrueDBGrid.VisualStyle.Office2007Blue
        Me.grdFiles.PropBag = resources.GetString("grdFiles.PropBag")
        '
        'ucFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.pictFiles)
        Me.Controls.Add(Me.cmdFilesEdit)
        Me.Controls.Add(Me.cmdFilesOpen)
        Me.Controls.Add(Me.cmdFilesDel)
        Me.Controls.Add(Me.cmdFilesNew)
        Me.Controls.Add(Me.grdFiles)
        Me.Name = "ucFiles"
        Me.Size = New System.Drawing.Size(900, 469)
        CType(Me.pictFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pictFiles As C1.Win.C1Input.C1PictureBox
    Friend WithEvents cmdFilesEdit As C1.Win.C1Input.C1Button
    Friend WithEvents cmdFilesOpen As C1.Win.C1Input.C1Button
    Friend WithEvents cmdFilesDel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdFilesNew As C1.Win.C1Input.C1Button
    Friend WithEvents grdFiles As C1.Win.C1TrueDBGrid.C1TrueDBGrid

End Class
