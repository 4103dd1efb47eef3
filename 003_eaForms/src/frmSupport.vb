''' <summary>
''' Displays the Support rich-text resource and closes when btClose is clicked.
''' </summary>
Friend Class frmSupport
    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub frmSupport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The resource is assigned as RTF markup, so it must be valid RTF or the RichTextBox
        ' throws.
        rtbSupport.Rtf = My.Resources.Support
    End Sub
End Class
