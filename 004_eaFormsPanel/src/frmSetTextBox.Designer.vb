<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetTextBox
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetTextBox))
      Me.lbTextBoxContents = New System.Windows.Forms.Label
      Me.cbTextBoxContents = New System.Windows.Forms.ComboBox
      Me.btAdd = New System.Windows.Forms.Button
      Me.btCancel = New System.Windows.Forms.Button
      Me.llTextBoxInformation = New System.Windows.Forms.LinkLabel
      Me.chkMandatory = New System.Windows.Forms.CheckBox
      Me.lbTV = New System.Windows.Forms.Label
      Me.cbTaggedValueName = New System.Windows.Forms.ComboBox
      Me.SuspendLayout()
      '
      'lbTextBoxContents
      '
      Me.lbTextBoxContents.AutoSize = True
      Me.lbTextBoxContents.Location = New System.Drawing.Point(12, 9)
      Me.lbTextBoxContents.Name = "lbTextBoxContents"
      Me.lbTextBoxContents.Size = New System.Drawing.Size(74, 13)
      Me.lbTextBoxContents.TabIndex = 0
      Me.lbTextBoxContents.Text = "Item to display"
      '
      'cbTextBoxContents
      '
      Me.cbTextBoxContents.FormattingEnabled = True
      Me.cbTextBoxContents.Location = New System.Drawing.Point(92, 6)
      Me.cbTextBoxContents.Name = "cbTextBoxContents"
      Me.cbTextBoxContents.Size = New System.Drawing.Size(194, 21)
      Me.cbTextBoxContents.TabIndex = 1
      Me.cbTextBoxContents.Text = "Select contents from drop down"
      '
      'btAdd
      '
      Me.btAdd.Location = New System.Drawing.Point(211, 60)
      Me.btAdd.Name = "btAdd"
      Me.btAdd.Size = New System.Drawing.Size(75, 23)
      Me.btAdd.TabIndex = 2
      Me.btAdd.Text = "Save"
      Me.btAdd.UseVisualStyleBackColor = True
      '
      'btCancel
      '
      Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btCancel.Location = New System.Drawing.Point(130, 60)
      Me.btCancel.Name = "btCancel"
      Me.btCancel.Size = New System.Drawing.Size(75, 23)
      Me.btCancel.TabIndex = 3
      Me.btCancel.Text = "Cancel"
      Me.btCancel.UseVisualStyleBackColor = True
      '
      'llTextBoxInformation
      '
      Me.llTextBoxInformation.AutoSize = True
      Me.llTextBoxInformation.Location = New System.Drawing.Point(12, 94)
      Me.llTextBoxInformation.Name = "llTextBoxInformation"
      Me.llTextBoxInformation.Size = New System.Drawing.Size(110, 13)
      Me.llTextBoxInformation.TabIndex = 4
      Me.llTextBoxInformation.TabStop = True
      Me.llTextBoxInformation.Text = "more on Text Boxes..."
      '
      'chkMandatory
      '
      Me.chkMandatory.AutoSize = True
      Me.chkMandatory.Location = New System.Drawing.Point(12, 60)
      Me.chkMandatory.Name = "chkMandatory"
      Me.chkMandatory.Size = New System.Drawing.Size(76, 17)
      Me.chkMandatory.TabIndex = 5
      Me.chkMandatory.Text = "Mandatory"
      Me.chkMandatory.UseVisualStyleBackColor = True
      '
      'lbTV
      '
      Me.lbTV.AutoSize = True
      Me.lbTV.Location = New System.Drawing.Point(12, 33)
      Me.lbTV.Name = "lbTV"
      Me.lbTV.Size = New System.Drawing.Size(73, 13)
      Me.lbTV.TabIndex = 6
      Me.lbTV.Text = "Tagged value"
      '
      'cbTaggedValueName
      '
      Me.cbTaggedValueName.FormattingEnabled = True
      Me.cbTaggedValueName.Location = New System.Drawing.Point(92, 33)
      Me.cbTaggedValueName.Name = "cbTaggedValueName"
      Me.cbTaggedValueName.Size = New System.Drawing.Size(194, 21)
      Me.cbTaggedValueName.TabIndex = 7
      '
      'frmSetTextBox
      '
      Me.AcceptButton = Me.btAdd
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.CancelButton = Me.btCancel
      Me.ClientSize = New System.Drawing.Size(294, 116)
      Me.Controls.Add(Me.cbTaggedValueName)
      Me.Controls.Add(Me.lbTV)
      Me.Controls.Add(Me.chkMandatory)
      Me.Controls.Add(Me.llTextBoxInformation)
      Me.Controls.Add(Me.btCancel)
      Me.Controls.Add(Me.btAdd)
      Me.Controls.Add(Me.cbTextBoxContents)
      Me.Controls.Add(Me.lbTextBoxContents)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximumSize = New System.Drawing.Size(310, 155)
      Me.MinimumSize = New System.Drawing.Size(310, 155)
      Me.Name = "frmSetTextBox"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Add a Text Box"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents lbTextBoxContents As System.Windows.Forms.Label
   Friend WithEvents cbTextBoxContents As System.Windows.Forms.ComboBox
   Friend WithEvents btAdd As System.Windows.Forms.Button
   Friend WithEvents btCancel As System.Windows.Forms.Button
   Friend WithEvents llTextBoxInformation As System.Windows.Forms.LinkLabel
   Friend WithEvents chkMandatory As System.Windows.Forms.CheckBox
   Friend WithEvents lbTV As System.Windows.Forms.Label
    Friend WithEvents cbTaggedValueName As System.Windows.Forms.ComboBox
End Class
