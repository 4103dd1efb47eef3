<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetCheckBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetCheckBox))
        Me.btAdd = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.llCheckBoxInformation = New System.Windows.Forms.LinkLabel
        Me.lbTV = New System.Windows.Forms.Label
        Me.cbTaggedValueName = New System.Windows.Forms.ComboBox
        Me.chkDefaultState = New System.Windows.Forms.CheckBox
        Me.lbDisplayname = New System.Windows.Forms.Label
        Me.tbDisplayName = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btAdd
        '
        Me.btAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btAdd.Location = New System.Drawing.Point(249, 61)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 2
        Me.btAdd.Text = "Save"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(130, 61)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'llCheckBoxInformation
        '
        Me.llCheckBoxInformation.AutoSize = True
        Me.llCheckBoxInformation.Location = New System.Drawing.Point(15, 91)
        Me.llCheckBoxInformation.Name = "llCheckBoxInformation"
        Me.llCheckBoxInformation.Size = New System.Drawing.Size(120, 13)
        Me.llCheckBoxInformation.TabIndex = 4
        Me.llCheckBoxInformation.TabStop = True
        Me.llCheckBoxInformation.Text = "more on Check Boxes..."
        '
        'lbTV
        '
        Me.lbTV.AutoSize = True
        Me.lbTV.Location = New System.Drawing.Point(15, 9)
        Me.lbTV.Name = "lbTV"
        Me.lbTV.Size = New System.Drawing.Size(102, 13)
        Me.lbTV.TabIndex = 6
        Me.lbTV.Text = "Tagged value name"
        '
        'cbTaggedValueName
        '
        Me.cbTaggedValueName.FormattingEnabled = True
        Me.cbTaggedValueName.Location = New System.Drawing.Point(130, 6)
        Me.cbTaggedValueName.Name = "cbTaggedValueName"
        Me.cbTaggedValueName.Size = New System.Drawing.Size(194, 21)
        Me.cbTaggedValueName.TabIndex = 7
        '
        'chkDefaultState
        '
        Me.chkDefaultState.AutoSize = True
        Me.chkDefaultState.Location = New System.Drawing.Point(15, 65)
        Me.chkDefaultState.Name = "chkDefaultState"
        Me.chkDefaultState.Size = New System.Drawing.Size(86, 17)
        Me.chkDefaultState.TabIndex = 8
        Me.chkDefaultState.Text = "Default state"
        Me.chkDefaultState.UseVisualStyleBackColor = True
        '
        'lbDisplayname
        '
        Me.lbDisplayname.AutoSize = True
        Me.lbDisplayname.Location = New System.Drawing.Point(15, 37)
        Me.lbDisplayname.Name = "lbDisplayname"
        Me.lbDisplayname.Size = New System.Drawing.Size(70, 13)
        Me.lbDisplayname.TabIndex = 9
        Me.lbDisplayname.Text = "Display name"
        '
        'tbDisplayName
        '
        Me.tbDisplayName.Location = New System.Drawing.Point(130, 34)
        Me.tbDisplayName.Name = "tbDisplayName"
        Me.tbDisplayName.Size = New System.Drawing.Size(194, 20)
        Me.tbDisplayName.TabIndex = 10
        '
        'frmSetCheckBox
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(344, 121)
        Me.Controls.Add(Me.tbDisplayName)
        Me.Controls.Add(Me.lbDisplayname)
        Me.Controls.Add(Me.chkDefaultState)
        Me.Controls.Add(Me.cbTaggedValueName)
        Me.Controls.Add(Me.lbTV)
        Me.Controls.Add(Me.llCheckBoxInformation)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(360, 160)
        Me.MinimumSize = New System.Drawing.Size(360, 160)
        Me.Name = "frmSetCheckBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add a Check Box"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents llCheckBoxInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents lbTV As System.Windows.Forms.Label
    Friend WithEvents cbTaggedValueName As System.Windows.Forms.ComboBox
    Friend WithEvents chkDefaultState As System.Windows.Forms.CheckBox
    Friend WithEvents lbDisplayname As System.Windows.Forms.Label
    Friend WithEvents tbDisplayName As System.Windows.Forms.TextBox
End Class
