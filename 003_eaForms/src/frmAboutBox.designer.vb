<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAboutBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAboutBox))
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblCompanyname = New System.Windows.Forms.Label
        Me.rtbDescription = New System.Windows.Forms.RichTextBox
        Me.btClose = New System.Windows.Forms.Button
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btSystemCheck = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Location = New System.Drawing.Point(26, 138)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(51, 13)
        Me.lblCopyright.TabIndex = 0
        Me.lblCopyright.Text = "Copyright"
        '
        'lblCompanyname
        '
        Me.lblCompanyname.AutoSize = True
        Me.lblCompanyname.Location = New System.Drawing.Point(26, 162)
        Me.lblCompanyname.Name = "lblCompanyname"
        Me.lblCompanyname.Size = New System.Drawing.Size(66, 13)
        Me.lblCompanyname.TabIndex = 1
        Me.lblCompanyname.Text = "Organisation"
        '
        'rtbDescription
        '
        Me.rtbDescription.Location = New System.Drawing.Point(26, 12)
        Me.rtbDescription.Name = "rtbDescription"
        Me.rtbDescription.ReadOnly = True
        Me.rtbDescription.Size = New System.Drawing.Size(305, 91)
        Me.rtbDescription.TabIndex = 3
        Me.rtbDescription.Text = ""
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(256, 188)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 4
        Me.btClose.Text = "Close"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(26, 114)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(42, 13)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "Version"
        '
        'btSystemCheck
        '
        Me.btSystemCheck.Location = New System.Drawing.Point(26, 188)
        Me.btSystemCheck.Name = "btSystemCheck"
        Me.btSystemCheck.Size = New System.Drawing.Size(114, 23)
        Me.btSystemCheck.TabIndex = 6
        Me.btSystemCheck.Text = "System check"
        Me.btSystemCheck.UseVisualStyleBackColor = True
        '
        'frmAboutBox
        '
        Me.AcceptButton = Me.btClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(341, 224)
        Me.Controls.Add(Me.btSystemCheck)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.rtbDescription)
        Me.Controls.Add(Me.lblCompanyname)
        Me.Controls.Add(Me.lblCopyright)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAboutBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About eaForms"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblCompanyname As System.Windows.Forms.Label
    Friend WithEvents rtbDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btSystemCheck As System.Windows.Forms.Button

End Class
