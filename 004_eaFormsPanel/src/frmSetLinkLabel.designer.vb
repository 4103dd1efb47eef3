<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetLinkLabel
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetLinkLabel))
        Me.lbName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.llLinkLabelInformation = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbArgument = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(53, 6)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(254, 20)
        Me.tbName.TabIndex = 1
        Me.tbName.Text = "Enter label text"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(232, 94)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 2
        Me.btAdd.Text = "Save"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(151, 94)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'llLinkLabelInformation
        '
        Me.llLinkLabelInformation.AutoSize = True
        Me.llLinkLabelInformation.Location = New System.Drawing.Point(5, 99)
        Me.llLinkLabelInformation.Name = "llLinkLabelInformation"
        Me.llLinkLabelInformation.Size = New System.Drawing.Size(111, 13)
        Me.llLinkLabelInformation.TabIndex = 4
        Me.llLinkLabelInformation.TabStop = True
        Me.llLinkLabelInformation.Text = "more on Link Labels..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "URL"
        '
        'tbURL
        '
        Me.tbURL.Location = New System.Drawing.Point(53, 35)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(254, 20)
        Me.tbURL.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Optional argument"
        Me.ToolTip1.SetToolTip(Me.Label2, "Optional argument that will be passed with the URL - will add ?<<item>> to the en" & _
                "d of the URL when selected")
        '
        'cbArgument
        '
        Me.cbArgument.FormattingEnabled = True
        Me.cbArgument.Location = New System.Drawing.Point(111, 67)
        Me.cbArgument.Name = "cbArgument"
        Me.cbArgument.Size = New System.Drawing.Size(196, 21)
        Me.cbArgument.TabIndex = 8
        '
        'frmSetLinkLabel
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(334, 131)
        Me.Controls.Add(Me.cbArgument)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.llLinkLabelInformation)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lbName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(350, 170)
        Me.MinimumSize = New System.Drawing.Size(350, 170)
        Me.Name = "frmSetLinkLabel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Link label to form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents llLinkLabelInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cbArgument As System.Windows.Forms.ComboBox
End Class
