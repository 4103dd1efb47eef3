Imports eaFormsLibrary

''' <summary>
''' An add dialog laid out in code (frmSetButtonAction, frmSetRelatedElement): one row a caption
''' and its input, then OK and Cancel. OK is left to the dialog, which fills _Control; Cancel
''' closes it with DialogResult.Cancel.
''' </summary>
Friend Class frmSetInCode
    Inherits System.Windows.Forms.Form

    Protected _Control As ControlDefinition = Nothing
    Protected _Repository As EA.Repository = Nothing
    Friend WithEvents btAdd As New Button With {.Text = "OK"}
    Friend WithEvents btCancel As New Button With {.Text = "Cancel"}

    ''' <summary>
    ''' pRows holds caption, input, caption, input... Each input stands at pInputX, 28 pixels below
    ''' the one before, as wide as the dialog leaves (a button 80).
    ''' </summary>
    Protected Sub layOut(ByVal pTitle As String, ByVal pWidth As Integer, ByVal pInputX As Integer, ByVal ParamArray pRows As Object())
        Text = pTitle
        ClientSize = New Size(pWidth, 190)
        FormBorderStyle = FormBorderStyle.FixedDialog
        AcceptButton = btAdd
        CancelButton = btCancel
        Dim y As Integer = 12
        For i As Integer = 0 To pRows.Length - 1 Step 2
            Controls.Add(New Label With {.Text = CStr(pRows(i)), .Location = New Point(12, y + 3), .AutoSize = True})
            Dim c As Control = CType(pRows(i + 1), Control)
            c.SetBounds(pInputX, y, If(TypeOf c Is Button, 80, pWidth - 12 - pInputX), 21)
            Controls.Add(c)
            y += 28
        Next
        btAdd.SetBounds(pWidth - 168, y + 4, 75, 23)
        btCancel.SetBounds(pWidth - 87, y + 4, 75, 23)
        Controls.AddRange(New Control() {btAdd, btCancel})
    End Sub

    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
