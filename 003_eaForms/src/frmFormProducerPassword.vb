''' <summary>
''' Stores whatever was typed in TextBox1 into pw when Button1 is clicked; pw stays empty if the
''' dialog closes another way.
''' </summary>
Friend Class frmFormProducerPassword
    Friend pw As String = ""
    
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        pw = Me.TextBox1.Text
        Me.Close()
    End Sub
End Class
