' Dialog that turns a ControlDefinition handed in by the caller into a plain text label. The
' caller passes in the repository, the form definition and the control, then shows the dialog. Add
' writes the label text, name, form background colour and alignment into that control and closes
' with OK. Cancel closes without writing anything to it.
Imports eaFormsLibrary
Imports VelriNex
Imports PririLia
Imports EA

Friend Class frmSetLabel
    Private myControl As ControlDefinition = Nothing
    Private myRepository As Repository = Nothing
    Private DiagramClientActive As Boolean = False
    Private myFormDefinition As FormDefinition = Nothing
    ''' <summary>
    ''' Name is cut to this many characters while Text keeps the full string: a 25-character entry
    ''' gives a 20-character Name and the whole 25 as Text.
    ''' </summary>
    Private Const cLabelNameLength As Integer = 20

    Public Sub New(ByVal pRepository As Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition)
        InitializeComponent()
        myControl = pControl
        myFormDefinition = pFormDefinition
        myRepository = pRepository
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            ' Only the exact placeholder string is rejected, and the dialog stays open so the user
            ' can enter a label.
            If tbName.Text = "Enter label text" Then
                MsgBox("Please enter a label")
                Exit Sub
            End If

            If Len(tbName.Text) > cLabelNameLength Then
                myControl.Name = Strings.Left(tbName.Text, cLabelNameLength)
                myControl.Value = "To remove"
            Else
                myControl.Name = tbName.Text
                myControl.Value = "To remove"
            End If

            myControl.Text = tbName.Text
            ' The label takes the form's own background colour so it blends with the form.
            myControl.BackColor = myFormDefinition.BackColor
            myControl.TextAlign = "middleleft"
            myControl.Mandatory = False

            ' OK tells the caller that the control was filled in.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' On an exception the failure is logged and the dialog stays open without a result.
            VELVIVANLogForm.reportException("Add label Click exception", ex.ToString)
        End Try

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub llLabelInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llLabelInformation.LinkClicked
        Try
            Call HelpHelper.helpFor(Me, _
                              "eaFormsHelp.chm", _
                              1689)

        Catch ex As Exception
            VELVIVANLogForm.reportException("llLabelInformation_LinkClicked exception", ex.ToString)

        End Try
    End Sub


End Class
