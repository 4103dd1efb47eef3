Partial Class FG_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'myDialog
        '
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Name = "myDialog"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
End Class
