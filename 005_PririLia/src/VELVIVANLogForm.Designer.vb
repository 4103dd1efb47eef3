<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VELVIVANLogForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VELVIVANLogForm))
        Me.LBTrace = New System.Windows.Forms.ListBox()
        Me.RBCritical = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBApplication = New System.Windows.Forms.RadioButton()
        Me.RBAll = New System.Windows.Forms.RadioButton()
        Me.BTClear = New System.Windows.Forms.Button()
        Me.BTCancel = New System.Windows.Forms.Button()
        Me.BTCancelTracing = New System.Windows.Forms.Button()
        Me.BTHelp = New System.Windows.Forms.Button()
        Me.BTCopyToClipboard = New System.Windows.Forms.Button()
        Me.btMoreDetails = New System.Windows.Forms.Button()
        Me.btMarker = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBTrace
        '
        Me.LBTrace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBTrace.FormattingEnabled = True
        Me.LBTrace.Location = New System.Drawing.Point(12, 12)
        Me.LBTrace.Name = "LBTrace"
        Me.LBTrace.Size = New System.Drawing.Size(765, 251)
        Me.LBTrace.TabIndex = 0
        '
        'RBCritical
        '
        Me.RBCritical.AutoSize = True
        Me.RBCritical.Location = New System.Drawing.Point(17, 19)
        Me.RBCritical.Name = "RBCritical"
        Me.RBCritical.Size = New System.Drawing.Size(78, 17)
        Me.RBCritical.TabIndex = 1
        Me.RBCritical.TabStop = True
        Me.RBCritical.Text = "Critical only"
        Me.RBCritical.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RBApplication)
        Me.GroupBox1.Controls.Add(Me.RBAll)
        Me.GroupBox1.Controls.Add(Me.RBCritical)
        Me.GroupBox1.Location = New System.Drawing.Point(784, 109)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(122, 114)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Trace level"
        '
        'RBApplication
        '
        Me.RBApplication.AutoSize = True
        Me.RBApplication.Location = New System.Drawing.Point(17, 47)
        Me.RBApplication.Name = "RBApplication"
        Me.RBApplication.Size = New System.Drawing.Size(77, 17)
        Me.RBApplication.TabIndex = 2
        Me.RBApplication.TabStop = True
        Me.RBApplication.Text = "Application"
        Me.RBApplication.UseVisualStyleBackColor = True
        '
        'RBAll
        '
        Me.RBAll.AutoSize = True
        Me.RBAll.Location = New System.Drawing.Point(17, 76)
        Me.RBAll.Name = "RBAll"
        Me.RBAll.Size = New System.Drawing.Size(36, 17)
        Me.RBAll.TabIndex = 2
        Me.RBAll.TabStop = True
        Me.RBAll.Text = "All"
        Me.RBAll.UseVisualStyleBackColor = True
        '
        'BTClear
        '
        Me.BTClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTClear.Location = New System.Drawing.Point(782, 12)
        Me.BTClear.Name = "BTClear"
        Me.BTClear.Size = New System.Drawing.Size(123, 27)
        Me.BTClear.TabIndex = 3
        Me.BTClear.Text = "Clear text"
        Me.BTClear.UseVisualStyleBackColor = True
        '
        'BTCancel
        '
        Me.BTCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTCancel.Location = New System.Drawing.Point(783, 287)
        Me.BTCancel.Name = "BTCancel"
        Me.BTCancel.Size = New System.Drawing.Size(122, 23)
        Me.BTCancel.TabIndex = 4
        Me.BTCancel.Text = "Hide"
        Me.BTCancel.UseVisualStyleBackColor = True
        '
        'BTCancelTracing
        '
        Me.BTCancelTracing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTCancelTracing.Location = New System.Drawing.Point(647, 287)
        Me.BTCancelTracing.Name = "BTCancelTracing"
        Me.BTCancelTracing.Size = New System.Drawing.Size(122, 23)
        Me.BTCancelTracing.TabIndex = 5
        Me.BTCancelTracing.Text = "Cancel tracing"
        Me.BTCancelTracing.UseVisualStyleBackColor = True
        '
        'BTHelp
        '
        Me.BTHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTHelp.Location = New System.Drawing.Point(511, 287)
        Me.BTHelp.Name = "BTHelp"
        Me.BTHelp.Size = New System.Drawing.Size(122, 23)
        Me.BTHelp.TabIndex = 6
        Me.BTHelp.Text = "Help"
        Me.BTHelp.UseVisualStyleBackColor = True
        '
        'BTCopyToClipboard
        '
        Me.BTCopyToClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTCopyToClipboard.Location = New System.Drawing.Point(782, 62)
        Me.BTCopyToClipboard.Name = "BTCopyToClipboard"
        Me.BTCopyToClipboard.Size = New System.Drawing.Size(123, 31)
        Me.BTCopyToClipboard.TabIndex = 7
        Me.BTCopyToClipboard.Text = "Copy text to Clipboard"
        Me.BTCopyToClipboard.UseVisualStyleBackColor = True
        '
        'btMoreDetails
        '
        Me.btMoreDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btMoreDetails.Enabled = False
        Me.btMoreDetails.Location = New System.Drawing.Point(782, 246)
        Me.btMoreDetails.Name = "btMoreDetails"
        Me.btMoreDetails.Size = New System.Drawing.Size(123, 23)
        Me.btMoreDetails.TabIndex = 8
        Me.btMoreDetails.Text = "More details...."
        Me.btMoreDetails.UseVisualStyleBackColor = True
        '
        'btMarker
        '
        Me.btMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btMarker.Location = New System.Drawing.Point(13, 287)
        Me.btMarker.Name = "btMarker"
        Me.btMarker.Size = New System.Drawing.Size(122, 23)
        Me.btMarker.TabIndex = 9
        Me.btMarker.Text = "Add Marker"
        Me.btMarker.UseVisualStyleBackColor = True
        '
        'VELVIVANLogForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(918, 350)
        Me.Controls.Add(Me.btMarker)
        Me.Controls.Add(Me.btMoreDetails)
        Me.Controls.Add(Me.BTCopyToClipboard)
        Me.Controls.Add(Me.BTHelp)
        Me.Controls.Add(Me.BTCancelTracing)
        Me.Controls.Add(Me.BTCancel)
        Me.Controls.Add(Me.BTClear)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LBTrace)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(417, 326)
        Me.Name = "VELVIVANLogForm"
        Me.Text = "DorviBex Logger"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBTrace As System.Windows.Forms.ListBox
    Friend WithEvents RBCritical As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBAll As System.Windows.Forms.RadioButton
    Friend WithEvents BTClear As System.Windows.Forms.Button
    Friend WithEvents BTCancel As System.Windows.Forms.Button
    Friend WithEvents RBApplication As System.Windows.Forms.RadioButton
    Friend WithEvents BTCancelTracing As System.Windows.Forms.Button
    Friend WithEvents BTHelp As System.Windows.Forms.Button
    Friend WithEvents BTCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents btMoreDetails As System.Windows.Forms.Button
    Friend WithEvents btMarker As System.Windows.Forms.Button
End Class
