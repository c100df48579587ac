<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNag
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNag))
        Me.cmdOk = New C1.Win.C1Input.C1Button()
        Me.cmdWebSite = New C1.Win.C1Input.C1Button()
        Me.txtNag = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(408, 231)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(88, 23)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'cmdWebSite
        '
        Me.cmdWebSite.Location = New System.Drawing.Point(502, 231)
        Me.cmdWebSite.Name = "cmdWebSite"
        Me.cmdWebSite.Size = New System.Drawing.Size(88, 23)
        Me.cmdWebSite.TabIndex = 3
        Me.cmdWebSite.Text = "Visit Website"
        Me.cmdWebSite.UseVisualStyleBackColor = True
        Me.cmdWebSite.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'txtNag
        '
        Me.txtNag.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.txtNag.Enabled = False
        Me.txtNag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNag.Location = New System.Drawing.Point(12, 12)
        Me.txtNag.Name = "txtNag"
        Me.txtNag.Size = New System.Drawing.Size(578, 213)
        Me.txtNag.TabIndex = 4
        Me.txtNag.Text = ""
        '
        'frmNag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(602, 266)
        Me.Controls.Add(Me.txtNag)
        Me.Controls.Add(Me.cmdWebSite)
        Me.Controls.Add(Me.cmdOk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
    Friend WithEvents cmdWebSite As C1.Win.C1Input.C1Button
    Friend WithEvents txtNag As System.Windows.Forms.RichTextBox
End Class
