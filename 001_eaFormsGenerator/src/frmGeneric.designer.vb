<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeneric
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeneric))
        Me.lbName = New System.Windows.Forms.Label()
        Me.lbNotes = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.btUpdate = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.RtbEditor = New eaFormsGenerator.FG_RichTextBox()
        Me.SuspendLayout()
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(12, 9)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(35, 13)
        Me.lbName.TabIndex = 0
        Me.lbName.Text = "Name"
        '
        'lbNotes
        '
        Me.lbNotes.AutoSize = True
        Me.lbNotes.Location = New System.Drawing.Point(12, 35)
        Me.lbNotes.Name = "lbNotes"
        Me.lbNotes.Size = New System.Drawing.Size(35, 13)
        Me.lbNotes.TabIndex = 1
        Me.lbNotes.Text = "Notes"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(62, 9)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(364, 20)
        Me.tbName.TabIndex = 2
        '
        'btUpdate
        '
        Me.btUpdate.Location = New System.Drawing.Point(351, 312)
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btUpdate.TabIndex = 3
        Me.btUpdate.Text = "Save"
        Me.btUpdate.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(270, 312)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 4
        Me.btClose.Text = "Cancel"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'RtbEditor
        '
        Me.RtbEditor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.RtbEditor.Location = New System.Drawing.Point(62, 35)
        Me.RtbEditor.manflag = False
        Me.RtbEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.RtbEditor.myCD = Nothing
        Me.RtbEditor.myFont = Nothing
        Me.RtbEditor.myText = ""
        Me.RtbEditor.myToolTip = ""
        Me.RtbEditor.Name = "RtbEditor"
        Me.RtbEditor.Selected = False
        Me.RtbEditor.Size = New System.Drawing.Size(364, 274)
        Me.RtbEditor.TabIndex = 5
        '
        'frmGeneric
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(446, 348)
        Me.Controls.Add(Me.RtbEditor)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lbNotes)
        Me.Controls.Add(Me.lbName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGeneric"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit item"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents lbNotes As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents RtbEditor As eaFormsGenerator.FG_RichTextBox
End Class
