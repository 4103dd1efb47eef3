<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterScript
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnterScript))
      Me.tbScript = New System.Windows.Forms.TextBox
      Me.btSave = New System.Windows.Forms.Button
      Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
      Me.SuspendLayout()
      '
      'tbScript
      '
      Me.tbScript.Location = New System.Drawing.Point(12, 12)
      Me.tbScript.Multiline = True
      Me.tbScript.Name = "tbScript"
      Me.tbScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
      Me.tbScript.Size = New System.Drawing.Size(517, 296)
      Me.tbScript.TabIndex = 0
      '
      'btSave
      '
      Me.btSave.Location = New System.Drawing.Point(454, 326)
      Me.btSave.Name = "btSave"
      Me.btSave.Size = New System.Drawing.Size(75, 23)
      Me.btSave.TabIndex = 1
      Me.btSave.Text = "Save"
      Me.btSave.UseVisualStyleBackColor = True
      '
      'LinkLabel1
      '
      Me.LinkLabel1.AutoSize = True
      Me.LinkLabel1.Location = New System.Drawing.Point(12, 335)
      Me.LinkLabel1.Name = "LinkLabel1"
      Me.LinkLabel1.Size = New System.Drawing.Size(87, 13)
      Me.LinkLabel1.TabIndex = 2
      Me.LinkLabel1.TabStop = True
      Me.LinkLabel1.Text = "more on scripts..."
      '
      'frmEnterScript
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(544, 371)
      Me.Controls.Add(Me.LinkLabel1)
      Me.Controls.Add(Me.btSave)
      Me.Controls.Add(Me.tbScript)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximumSize = New System.Drawing.Size(560, 410)
      Me.MinimumSize = New System.Drawing.Size(560, 410)
      Me.Name = "frmEnterScript"
      Me.Text = "Enter script"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents tbScript As System.Windows.Forms.TextBox
   Friend WithEvents btSave As System.Windows.Forms.Button
   Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
