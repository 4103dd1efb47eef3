Imports PririLia

''' <summary>
''' Plain editing dialog for one model item: labelled fields one under another, then Save and
''' Cancel. Save closes with OK only when SaveItem succeeds.
''' </summary>
Friend MustInherit Class FG_Dialog
    Inherits Form

    Friend WithEvents btUpdate As New Button With {.Text = "Save"}
    Friend btCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
    Private nextTop As Integer = 10

    Protected Sub New(ByVal pTitle As String)
        Text = pTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btCancel
    End Sub

    ''' <summary>Adds a caption and its field below the previous ones; call Done after the last.</summary>
    Protected Sub AddField(ByVal pCaption As String, ByVal pControl As Control, Optional ByVal pHeight As Integer = 20)
        Controls.Add(New Label With {.Text = pCaption, .Location = New Point(10, nextTop + 3), .AutoSize = True})
        pControl.Location = New Point(90, nextTop)
        pControl.Size = New Size(300, pHeight)
        Controls.Add(pControl)
        nextTop += pHeight + 8
    End Sub

    Protected Sub Done()
        btCancel.Location = New Point(234, nextTop + 4)
        btUpdate.Location = New Point(315, nextTop + 4)
        Controls.AddRange({btCancel, btUpdate})
        ClientSize = New Size(400, nextTop + 38)
    End Sub

    ''' <summary>Writes the dialog's fields to the model item; False keeps the dialog open.</summary>
    Protected MustOverride Function SaveItem() As Boolean

    Private Sub btUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btUpdate.Click
        Try
            If SaveItem() Then
                DialogResult = DialogResult.OK
                Close()
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(Text & " save exception", ex.ToString)
        End Try
    End Sub
End Class
