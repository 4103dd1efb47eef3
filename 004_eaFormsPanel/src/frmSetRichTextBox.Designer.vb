<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetRichTextBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetRichTextBox))
        Me.lbRichTextBoxContents = New System.Windows.Forms.Label
        Me.cbRichTextBoxContents = New System.Windows.Forms.ComboBox
        Me.btAdd = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.llRichTextBoxInformation = New System.Windows.Forms.LinkLabel
        Me.chkMandatory = New System.Windows.Forms.CheckBox
        Me.lbTV = New System.Windows.Forms.Label
        Me.cbTaggedValueName = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'lbRichTextBoxContents
        '
        Me.lbRichTextBoxContents.AutoSize = True
        Me.lbRichTextBoxContents.Location = New System.Drawing.Point(12, 9)
        Me.lbRichTextBoxContents.Name = "lbRichTextBoxContents"
        Me.lbRichTextBoxContents.Size = New System.Drawing.Size(143, 13)
        Me.lbRichTextBoxContents.TabIndex = 0
        Me.lbRichTextBoxContents.Text = "Rich text box content source"
        '
        'cbRichTextBoxContents
        '
        Me.cbRichTextBoxContents.FormattingEnabled = True
        Me.cbRichTextBoxContents.Location = New System.Drawing.Point(171, 9)
        Me.cbRichTextBoxContents.Name = "cbRichTextBoxContents"
        Me.cbRichTextBoxContents.Size = New System.Drawing.Size(235, 21)
        Me.cbRichTextBoxContents.TabIndex = 1
        Me.cbRichTextBoxContents.Text = "Select content source"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(331, 63)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 2
        Me.btAdd.Text = "Save"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(250, 63)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'llRichTextBoxInformation
        '
        Me.llRichTextBoxInformation.AutoSize = True
        Me.llRichTextBoxInformation.Location = New System.Drawing.Point(12, 87)
        Me.llRichTextBoxInformation.Name = "llRichTextBoxInformation"
        Me.llRichTextBoxInformation.Size = New System.Drawing.Size(135, 13)
        Me.llRichTextBoxInformation.TabIndex = 4
        Me.llRichTextBoxInformation.TabStop = True
        Me.llRichTextBoxInformation.Text = "more on Rich Text Boxes..."
        '
        'chkMandatory
        '
        Me.chkMandatory.AutoSize = True
        Me.chkMandatory.Location = New System.Drawing.Point(12, 63)
        Me.chkMandatory.Name = "chkMandatory"
        Me.chkMandatory.Size = New System.Drawing.Size(76, 17)
        Me.chkMandatory.TabIndex = 5
        Me.chkMandatory.Text = "Mandatory"
        Me.chkMandatory.UseVisualStyleBackColor = True
        '
        'lbTV
        '
        Me.lbTV.AutoSize = True
        Me.lbTV.Location = New System.Drawing.Point(12, 36)
        Me.lbTV.Name = "lbTV"
        Me.lbTV.Size = New System.Drawing.Size(74, 13)
        Me.lbTV.TabIndex = 6
        Me.lbTV.Text = "Tagged Value"
        '
        'cbTaggedValueName
        '
        Me.cbTaggedValueName.FormattingEnabled = True
        Me.cbTaggedValueName.Location = New System.Drawing.Point(171, 36)
        Me.cbTaggedValueName.Name = "cbTaggedValueName"
        Me.cbTaggedValueName.Size = New System.Drawing.Size(235, 21)
        Me.cbTaggedValueName.TabIndex = 7
        '
        'frmSetRichTextBox
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(424, 111)
        Me.Controls.Add(Me.cbTaggedValueName)
        Me.Controls.Add(Me.lbTV)
        Me.Controls.Add(Me.chkMandatory)
        Me.Controls.Add(Me.llRichTextBoxInformation)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.cbRichTextBoxContents)
        Me.Controls.Add(Me.lbRichTextBoxContents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(440, 150)
        Me.MinimumSize = New System.Drawing.Size(440, 150)
        Me.Name = "frmSetRichTextBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add a Rich Text Box"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbRichTextBoxContents As System.Windows.Forms.Label
    Friend WithEvents cbRichTextBoxContents As System.Windows.Forms.ComboBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents llRichTextBoxInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents chkMandatory As System.Windows.Forms.CheckBox
    Friend WithEvents lbTV As System.Windows.Forms.Label
    Friend WithEvents cbTaggedValueName As System.Windows.Forms.ComboBox
End Class
