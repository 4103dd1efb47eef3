''' <summary>
''' Confirmation dialog whose btAccepted handler returns OK; other ways of closing leave the default
''' dialog result.
''' </summary>
Friend Class frmWarning

    Private Sub btAccepted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAccepted.Click
        ' Lets a ShowDialog caller tell acceptance apart from dismissal.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
End Class
