''' <summary>
''' Shows the InfoWarning1 rich-text resource and reports which button was used: btShow returns
''' Cancel and btHide returns Ignore, so the caller can branch on the two choices.
''' </summary>
Friend Class frmWarning1
    Private Sub btShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShow.Click
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHide.Click
        Me.Close()
        ' Ignore, unlike the Cancel set by btShow, marks the hide choice for the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Ignore

    End Sub

    Private Sub frmWarning1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Text comes from an RTF resource, which must be valid RTF markup.
        Me.rtbInfo.Rtf = My.Resources.InfoWarning1

    End Sub
End Class
