<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditActors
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditActors))
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.btUpdate = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.lvUseCases = New System.Windows.Forms.ListView()
        Me.lbConnectedUseCases = New System.Windows.Forms.Label()
        Me.lbName = New System.Windows.Forms.Label()
        Me.lbNotes = New System.Windows.Forms.Label()
        Me.RtbEditor = New eaFormsGenerator.FG_RichTextBox()
        Me.SuspendLayout()
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(59, 12)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(270, 20)
        Me.tbName.TabIndex = 0
        '
        'btUpdate
        '
        Me.btUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btUpdate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btUpdate.Location = New System.Drawing.Point(254, 309)
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btUpdate.TabIndex = 2
        Me.btUpdate.Text = "Save"
        Me.btUpdate.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(173, 309)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 3
        Me.btClose.Text = "Cancel"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'lvUseCases
        '
        Me.lvUseCases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvUseCases.FullRowSelect = True
        Me.lvUseCases.Location = New System.Drawing.Point(59, 180)
        Me.lvUseCases.Name = "lvUseCases"
        Me.lvUseCases.Size = New System.Drawing.Size(270, 123)
        Me.lvUseCases.TabIndex = 4
        Me.lvUseCases.UseCompatibleStateImageBehavior = False
        '
        'lbConnectedUseCases
        '
        Me.lbConnectedUseCases.AutoSize = True
        Me.lbConnectedUseCases.Location = New System.Drawing.Point(56, 164)
        Me.lbConnectedUseCases.Name = "lbConnectedUseCases"
        Me.lbConnectedUseCases.Size = New System.Drawing.Size(113, 13)
        Me.lbConnectedUseCases.TabIndex = 5
        Me.lbConnectedUseCases.Text = "Connected Use Cases"
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(12, 9)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(35, 13)
        Me.lbName.TabIndex = 6
        Me.lbName.Text = "Name"
        '
        'lbNotes
        '
        Me.lbNotes.AutoSize = True
        Me.lbNotes.Location = New System.Drawing.Point(12, 42)
        Me.lbNotes.Name = "lbNotes"
        Me.lbNotes.Size = New System.Drawing.Size(35, 13)
        Me.lbNotes.TabIndex = 7
        Me.lbNotes.Text = "Notes"
        '
        'RtbEditor
        '
        Me.RtbEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RtbEditor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.RtbEditor.Location = New System.Drawing.Point(59, 42)
        Me.RtbEditor.manflag = False
        Me.RtbEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.RtbEditor.myCD = Nothing
        Me.RtbEditor.myFont = Nothing
        Me.RtbEditor.Name = "FG_RichTextBox"
        Me.RtbEditor.myText = ""
        Me.RtbEditor.myToolTip = ""
        Me.RtbEditor.Name = "RtbEditor"
        Me.RtbEditor.Selected = False
        Me.RtbEditor.Size = New System.Drawing.Size(270, 109)
        Me.RtbEditor.TabIndex = 8
        '
        'frmEditActors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(358, 353)
        Me.Controls.Add(Me.RtbEditor)
        Me.Controls.Add(Me.lbNotes)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.lbConnectedUseCases)
        Me.Controls.Add(Me.lvUseCases)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.tbName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditActors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "eaForms Actor properties"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents lvUseCases As System.Windows.Forms.ListView
    Friend WithEvents lbConnectedUseCases As System.Windows.Forms.Label
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents lbNotes As System.Windows.Forms.Label
    Friend WithEvents RtbEditor As eaFormsGenerator.FG_RichTextBox
End Class
