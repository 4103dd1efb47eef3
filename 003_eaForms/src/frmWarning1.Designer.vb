<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWarning1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWarning1))
        Me.rtbInfo = New System.Windows.Forms.RichTextBox
        Me.btShow = New System.Windows.Forms.Button
        Me.btHide = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbInfo
        '
        Me.rtbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbInfo.Location = New System.Drawing.Point(12, 9)
        Me.rtbInfo.Margin = New System.Windows.Forms.Padding(20)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.ReadOnly = True
        Me.rtbInfo.Size = New System.Drawing.Size(550, 446)
        Me.rtbInfo.TabIndex = 0
        Me.rtbInfo.Text = ""
        '
        'btShow
        '
        Me.btShow.Location = New System.Drawing.Point(487, 461)
        Me.btShow.Name = "btShow"
        Me.btShow.Size = New System.Drawing.Size(75, 23)
        Me.btShow.TabIndex = 1
        Me.btShow.Text = "Close"
        Me.btShow.UseVisualStyleBackColor = True
        '
        'btHide
        '
        Me.btHide.Location = New System.Drawing.Point(318, 461)
        Me.btHide.Name = "btHide"
        Me.btHide.Size = New System.Drawing.Size(163, 23)
        Me.btHide.TabIndex = 2
        Me.btHide.Text = "Do not show warning again"
        Me.btHide.UseVisualStyleBackColor = True
        '
        'frmWarning1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 515)
        Me.Controls.Add(Me.btHide)
        Me.Controls.Add(Me.btShow)
        Me.Controls.Add(Me.rtbInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWarning1"
        Me.Text = "Major change in eaForms"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents btShow As System.Windows.Forms.Button
    Friend WithEvents btHide As System.Windows.Forms.Button
End Class
