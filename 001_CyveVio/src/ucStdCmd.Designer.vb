<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStdCmd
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
        Me.cmdSaveCopy = New C1.Win.C1Input.C1Button
        Me.cmdClose = New C1.Win.C1Input.C1Button
        Me.cmdPrtDirect = New C1.Win.C1Input.C1Button
        Me.cmdPrint = New C1.Win.C1Input.C1Button
        Me.cmdDelete = New C1.Win.C1Input.C1Button
        Me.cmdSaveAs = New C1.Win.C1Input.C1Button
        Me.cmdSaveHist = New C1.Win.C1Input.C1Button
        Me.cmdSave = New C1.Win.C1Input.C1Button
        Me.C1SuperTooltip1 = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.SuspendLayout()
        '
        'cmdSaveCopy
        '
        Me.cmdSaveCopy.Image = My.Resources.Resources.savecopy24
        Me.cmdSaveCopy.Location = New System.Drawing.Point(98, 0)
        Me.cmdSaveCopy.Name = "cmdSaveCopy"
        Me.cmdSaveCopy.Size = New System.Drawing.Size(30, 30)
        Me.cmdSaveCopy.TabIndex = 3
        Me.cmdSaveCopy.Tag = "91"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdSaveCopy, "Copy")
        Me.cmdSaveCopy.UseVisualStyleBackColor = True
        Me.cmdSaveCopy.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdSaveCopy.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdClose
        '
        Me.cmdClose.Image = My.Resources.Resources.close24
        Me.cmdClose.Location = New System.Drawing.Point(237, 1)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(30, 30)
        Me.cmdClose.TabIndex = 7
        Me.cmdClose.Tag = "183"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdClose, "Close")
        Me.cmdClose.UseVisualStyleBackColor = True
        Me.cmdClose.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdClose.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPrtDirect
        '
        Me.cmdPrtDirect.Image = My.Resources.Resources.printsetup24
        Me.cmdPrtDirect.Location = New System.Drawing.Point(201, 1)
        Me.cmdPrtDirect.Name = "cmdPrtDirect"
        Me.cmdPrtDirect.Size = New System.Drawing.Size(30, 30)
        Me.cmdPrtDirect.TabIndex = 6
        Me.cmdPrtDirect.Tag = "80"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdPrtDirect, "Print")
        Me.cmdPrtDirect.UseVisualStyleBackColor = True
        Me.cmdPrtDirect.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdPrtDirect.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdPrint
        '
        Me.cmdPrint.Image = My.Resources.Resources.print24
        Me.cmdPrint.Location = New System.Drawing.Point(170, 1)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(30, 30)
        Me.cmdPrint.TabIndex = 5
        Me.C1SuperTooltip1.SetToolTip(Me.cmdPrint, "Print with preview")
        Me.cmdPrint.UseVisualStyleBackColor = True
        Me.cmdPrint.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdPrint.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = My.Resources.Resources.delete24
        Me.cmdDelete.Location = New System.Drawing.Point(134, 0)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(30, 30)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Tag = "81"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdDelete, "Delete")
        Me.cmdDelete.UseVisualStyleBackColor = True
        Me.cmdDelete.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdDelete.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.Image = My.Resources.Resources.saveas24
        Me.cmdSaveAs.Location = New System.Drawing.Point(67, 0)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.Size = New System.Drawing.Size(30, 30)
        Me.cmdSaveAs.TabIndex = 2
        Me.cmdSaveAs.Tag = "317"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdSaveAs, "Save as")
        Me.cmdSaveAs.UseVisualStyleBackColor = True
        Me.cmdSaveAs.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdSaveAs.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSaveHist
        '
        Me.cmdSaveHist.Image = My.Resources.Resources.savenotes242
        Me.cmdSaveHist.Location = New System.Drawing.Point(31, 0)
        Me.cmdSaveHist.Name = "cmdSaveHist"
        Me.cmdSaveHist.Size = New System.Drawing.Size(30, 30)
        Me.cmdSaveHist.TabIndex = 1
        Me.cmdSaveHist.Tag = "316"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdSaveHist, "Save with history")
        Me.cmdSaveHist.UseVisualStyleBackColor = True
        Me.cmdSaveHist.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdSaveHist.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.save24
        Me.cmdSave.Location = New System.Drawing.Point(0, 0)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(30, 30)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Tag = "252"
        Me.C1SuperTooltip1.SetToolTip(Me.cmdSave, "Save")
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdSave.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'C1SuperTooltip1
        '
        Me.C1SuperTooltip1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1SuperTooltip1.Opacity = 1.0R
        '
        'ucStdCmd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdSaveCopy)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPrtDirect)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdSaveAs)
        Me.Controls.Add(Me.cmdSaveHist)
        Me.Controls.Add(Me.cmdSave)
        Me.Name = "ucStdCmd"
        Me.Size = New System.Drawing.Size(270, 34)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSave As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSaveHist As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSaveAs As C1.Win.C1Input.C1Button
    Friend WithEvents cmdDelete As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrint As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPrtDirect As C1.Win.C1Input.C1Button
    Friend WithEvents cmdClose As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSaveCopy As C1.Win.C1Input.C1Button
    Friend WithEvents C1SuperTooltip1 As C1.Win.C1SuperTooltip.C1SuperTooltip
End Class
