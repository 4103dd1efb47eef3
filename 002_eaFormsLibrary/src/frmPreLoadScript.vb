''' <summary>
''' Edits a form's pre-load script. myScript holds the script; it takes the edited text when the
''' dialog closes with OK.
''' </summary>
Friend Class frmPreLoadScript
    Inherits Form

    ''' <summary>
    ''' myScript starts as the constructor's argument, so a caller reading it after Cancel or after
    ''' closing the window gets back the unedited script.
    ''' </summary>
    Friend myScript As String
    Private tbScript As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .AcceptsReturn = True,
                                          .AcceptsTab = True, .WordWrap = False, .Dock = DockStyle.Fill}
    Private WithEvents btOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
    Private btCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

    Public Sub New(ByVal pScript As String)
        myScript = pScript
        Text = "Pre-load script (first line JScript or VBScript)"
        ClientSize = New Size(560, 400)
        tbScript.Text = pScript
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        buttons.Controls.AddRange({btCancel, btOK})
        ' Docking starts with the last-added control, so the panel takes the bottom strip and the
        ' text box fills the rest; in the panel, OK docks rightmost with Cancel to its left.
        Controls.AddRange({tbScript, buttons})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    ''' <summary>
    ''' Enter also reaches this through AcceptButton, but tbScript has AcceptsReturn set, so Enter
    ''' inside the text box adds a line break instead of confirming.
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        myScript = tbScript.Text
    End Sub
End Class
