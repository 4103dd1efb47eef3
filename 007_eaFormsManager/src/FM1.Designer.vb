<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FM1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvFDs = New System.Windows.Forms.ListView
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel
        Me.btNew = New System.Windows.Forms.Button
        Me.chkConnector = New System.Windows.Forms.CheckBox
        Me.btCopy = New System.Windows.Forms.Button
        Me.btActivate = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.btEditFD = New System.Windows.Forms.Button
        Me.btEditControls = New System.Windows.Forms.Button
        Me.btDesign = New System.Windows.Forms.Button
        Me.btPreview = New System.Windows.Forms.Button
        Me.btLoad = New System.Windows.Forms.Button
        Me.btSave = New System.Windows.Forms.Button
        Me.btExport = New System.Windows.Forms.Button
        Me.btClose = New System.Windows.Forms.Button
        Me.flpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvFDs
        '
        Me.lvFDs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFDs.FullRowSelect = True
        Me.lvFDs.HideSelection = False
        Me.lvFDs.MultiSelect = False
        Me.lvFDs.Name = "lvFDs"
        Me.lvFDs.View = System.Windows.Forms.View.Details
        '
        'flpButtons
        '
        Me.flpButtons.AutoSize = True
        Me.flpButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btNew, Me.chkConnector, Me.btCopy, Me.btActivate, Me.btDelete, Me.btEditFD, Me.btEditControls, Me.btDesign, Me.btPreview, Me.btLoad, Me.btSave, Me.btExport, Me.btClose})
        Me.flpButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpButtons.Name = "flpButtons"
        '
        'buttons
        '
        Me.btNew.AutoSize = True
        Me.btNew.Text = "New form"
        Me.chkConnector.AutoSize = True
        Me.chkConnector.Text = "Connector"
        Me.btCopy.AutoSize = True
        Me.btCopy.Text = "Copy"
        Me.btActivate.AutoSize = True
        Me.btActivate.Text = "Activate"
        Me.btDelete.AutoSize = True
        Me.btDelete.Text = "Delete"
        Me.btEditFD.AutoSize = True
        Me.btEditFD.Text = "Edit definition"
        Me.btEditControls.AutoSize = True
        Me.btEditControls.Text = "Edit controls"
        Me.btDesign.AutoSize = True
        Me.btDesign.Text = "Design"
        Me.btPreview.AutoSize = True
        Me.btPreview.Text = "Preview"
        Me.btLoad.AutoSize = True
        Me.btLoad.Text = "Load library"
        Me.btSave.AutoSize = True
        Me.btSave.Text = "Save library"
        Me.btExport.AutoSize = True
        Me.btExport.Text = "Export for run time"
        Me.btClose.AutoSize = True
        Me.btClose.Text = "Close"
        '
        'FM1
        '
        Me.Controls.Add(Me.lvFDs)
        Me.Controls.Add(Me.flpButtons)
        Me.Name = "FM1"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.flpButtons.ResumeLayout(False)
        Me.flpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvFDs As System.Windows.Forms.ListView
    Friend WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents chkConnector As System.Windows.Forms.CheckBox
    Friend WithEvents btCopy As System.Windows.Forms.Button
    Friend WithEvents btActivate As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btEditFD As System.Windows.Forms.Button
    Friend WithEvents btEditControls As System.Windows.Forms.Button
    Friend WithEvents btDesign As System.Windows.Forms.Button
    Friend WithEvents btPreview As System.Windows.Forms.Button
    Friend WithEvents btLoad As System.Windows.Forms.Button
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btExport As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
