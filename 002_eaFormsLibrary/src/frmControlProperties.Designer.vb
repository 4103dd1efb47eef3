<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControlProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControlProperties))
        Me.pgControl = New System.Windows.Forms.PropertyGrid()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btlvUp = New System.Windows.Forms.ToolStripButton()
        Me.btlvDown = New System.Windows.Forms.ToolStripButton()
        Me.lbNumberOfControls = New System.Windows.Forms.ToolStripLabel()
        Me.tbNumberOfControls = New System.Windows.Forms.ToolStripTextBox()
        Me.btSaveControlCD = New System.Windows.Forms.ToolStripButton()
        Me.lvForms = New System.Windows.Forms.ListView()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pgControl
        '
        Me.pgControl.Dock = System.Windows.Forms.DockStyle.Right
        Me.pgControl.Location = New System.Drawing.Point(577, 0)
        Me.pgControl.Name = "pgControl"
        Me.pgControl.Size = New System.Drawing.Size(362, 677)
        Me.pgControl.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btlvUp, Me.btlvDown, Me.lbNumberOfControls, Me.tbNumberOfControls, Me.btSaveControlCD})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 652)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(577, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btlvUp
        '
        Me.btlvUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btlvUp.Image = CType(resources.GetObject("btlvUp.Image"), System.Drawing.Image)
        Me.btlvUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btlvUp.Name = "btlvUp"
        Me.btlvUp.Size = New System.Drawing.Size(26, 22)
        Me.btlvUp.Text = "Up"
        '
        'btlvDown
        '
        Me.btlvDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btlvDown.Image = CType(resources.GetObject("btlvDown.Image"), System.Drawing.Image)
        Me.btlvDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btlvDown.Name = "btlvDown"
        Me.btlvDown.Size = New System.Drawing.Size(42, 22)
        Me.btlvDown.Text = "Down"
        '
        'lbNumberOfControls
        '
        Me.lbNumberOfControls.Name = "lbNumberOfControls"
        Me.lbNumberOfControls.Size = New System.Drawing.Size(111, 22)
        Me.lbNumberOfControls.Text = "Number of controls"
        '
        'tbNumberOfControls
        '
        Me.tbNumberOfControls.Name = "tbNumberOfControls"
        Me.tbNumberOfControls.Size = New System.Drawing.Size(100, 25)
        '
        'btSaveControlCD
        '
        Me.btSaveControlCD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btSaveControlCD.Image = CType(resources.GetObject("btSaveControlCD.Image"), System.Drawing.Image)
        Me.btSaveControlCD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSaveControlCD.Name = "btSaveControlCD"
        Me.btSaveControlCD.Size = New System.Drawing.Size(54, 22)
        Me.btSaveControlCD.Text = "Save CD"
        '
        'lvForms
        '
        Me.lvForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvForms.FullRowSelect = True
        Me.lvForms.Location = New System.Drawing.Point(0, 0)
        Me.lvForms.MultiSelect = False
        Me.lvForms.Name = "lvForms"
        Me.lvForms.Size = New System.Drawing.Size(577, 652)
        Me.lvForms.TabIndex = 2
        Me.lvForms.UseCompatibleStateImageBehavior = False
        '
        'frmControlProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(939, 677)
        Me.Controls.Add(Me.lvForms)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pgControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmControlProperties"
        Me.Text = "Control properties"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgControl As System.Windows.Forms.PropertyGrid
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lvForms As System.Windows.Forms.ListView
    Friend WithEvents btlvUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btlvDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbNumberOfControls As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tbNumberOfControls As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btSaveControlCD As System.Windows.Forms.ToolStripButton
End Class
