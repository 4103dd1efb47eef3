<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetListView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetListView))
        Me.lbListViewContentSource = New System.Windows.Forms.Label
        Me.cbListViewContentSource = New System.Windows.Forms.ComboBox
        Me.btAdd = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.llListViewInformation = New System.Windows.Forms.LinkLabel
        Me.lbcbCS = New System.Windows.Forms.Label
        Me.lbConnectorStereotypes = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lbListViewContentSource
        '
        Me.lbListViewContentSource.AutoSize = True
        Me.lbListViewContentSource.Location = New System.Drawing.Point(12, 9)
        Me.lbListViewContentSource.Name = "lbListViewContentSource"
        Me.lbListViewContentSource.Size = New System.Drawing.Size(111, 13)
        Me.lbListViewContentSource.TabIndex = 0
        Me.lbListViewContentSource.Text = "Select content source"
        '
        'cbListViewContentSource
        '
        Me.cbListViewContentSource.FormattingEnabled = True
        Me.cbListViewContentSource.Location = New System.Drawing.Point(130, 9)
        Me.cbListViewContentSource.Name = "cbListViewContentSource"
        Me.cbListViewContentSource.Size = New System.Drawing.Size(238, 21)
        Me.cbListViewContentSource.TabIndex = 1
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(293, 111)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 2
        Me.btAdd.Text = "Save"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(212, 111)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'llListViewInformation
        '
        Me.llListViewInformation.AutoSize = True
        Me.llListViewInformation.Location = New System.Drawing.Point(12, 114)
        Me.llListViewInformation.Name = "llListViewInformation"
        Me.llListViewInformation.Size = New System.Drawing.Size(104, 13)
        Me.llListViewInformation.TabIndex = 4
        Me.llListViewInformation.TabStop = True
        Me.llListViewInformation.Text = "more on List Views..."
        '
        'lbcbCS
        '
        Me.lbcbCS.AutoSize = True
        Me.lbcbCS.Location = New System.Drawing.Point(12, 33)
        Me.lbcbCS.Name = "lbcbCS"
        Me.lbcbCS.Size = New System.Drawing.Size(160, 13)
        Me.lbcbCS.TabIndex = 5
        Me.lbcbCS.Text = "Select any connector stereotype"
        Me.lbcbCS.Visible = False
        '
        'lbConnectorStereotypes
        '
        Me.lbConnectorStereotypes.FormattingEnabled = True
        Me.lbConnectorStereotypes.Location = New System.Drawing.Point(130, 49)
        Me.lbConnectorStereotypes.Name = "lbConnectorStereotypes"
        Me.lbConnectorStereotypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbConnectorStereotypes.Size = New System.Drawing.Size(238, 56)
        Me.lbConnectorStereotypes.TabIndex = 6
        '
        'frmSetListView
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(384, 146)
        Me.Controls.Add(Me.lbConnectorStereotypes)
        Me.Controls.Add(Me.lbcbCS)
        Me.Controls.Add(Me.llListViewInformation)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.cbListViewContentSource)
        Me.Controls.Add(Me.lbListViewContentSource)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(400, 185)
        Me.MinimumSize = New System.Drawing.Size(400, 185)
        Me.Name = "frmSetListView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add a List View for related elements"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbListViewContentSource As System.Windows.Forms.Label
    Friend WithEvents cbListViewContentSource As System.Windows.Forms.ComboBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents llListViewInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents lbcbCS As System.Windows.Forms.Label
    Friend WithEvents lbConnectorStereotypes As System.Windows.Forms.ListBox
End Class
