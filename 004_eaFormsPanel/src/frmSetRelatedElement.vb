Imports eaFormsLibrary
Imports PririLia

''' <summary>
''' Dialog that fills in a new related element control's ControlDefinition: the related element's
''' name, type and stereotype, and the type and stereotype of the connector that relates it. The
''' lists come from the repository, as in the control definition editor.
''' </summary>
Friend Class frmSetRelatedElement
    Inherits System.Windows.Forms.Form

    Private Const cSelectStereotype As String = "Select from list of type stereotype"
    Private _Control As ControlDefinition = Nothing
    Private _Repository As EA.Repository = Nothing

    Friend WithEvents tbREName As New TextBox
    Friend WithEvents cbRET As New ComboBox
    Friend WithEvents cbREST As New ComboBox
    Friend WithEvents cbRCT As New ComboBox
    Friend WithEvents cbRCST As New ComboBox
    Friend WithEvents btAdd As New Button With {.Text = "OK"}
    Friend WithEvents btCancel As New Button With {.Text = "Cancel"}

    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition)
        _Repository = pRepository
        _Control = pControl
        Text = "Set related element"
        ClientSize = New Size(400, 190)
        FormBorderStyle = FormBorderStyle.FixedDialog
        AcceptButton = btAdd
        CancelButton = btCancel
        Dim y As Integer = 12
        For Each row As Object() In {New Object() {"Name", tbREName}, New Object() {"Element type", cbRET},
                                     New Object() {"Element stereotype", cbREST}, New Object() {"Connector type", cbRCT},
                                     New Object() {"Connector stereotype", cbRCST}}
            Controls.Add(New Label With {.Text = CStr(row(0)), .Location = New Point(12, y + 3), .AutoSize = True})
            CType(row(1), Control).SetBounds(130, y, 258, 21)
            Controls.Add(CType(row(1), Control))
            y += 28
        Next
        btAdd.SetBounds(232, y + 4, 75, 23)
        btCancel.SetBounds(313, y + 4, 75, 23)
        Controls.AddRange(New Control() {btAdd, btCancel})
        Try
            tbREName.Text = _Control.RelatedElementName
            cbRET.Items.AddRange(TypeLists.CreateElementTypesList(_Repository, "").ToArray)
            cbRCT.Items.AddRange(RelatedElementReference.getREConnectorTypes(_Repository, "").ToArray)
            cbRET.Text = _Control.RelatedElementType
            cbRCT.Text = _Control.RelatedConnectorType
            cbREST.Text = If(_Control.RelatedElementStereotype = "", cSelectStereotype, _Control.RelatedElementStereotype)
            cbRCST.Text = If(_Control.RelatedConnectorStereotype = "", cSelectStereotype, _Control.RelatedConnectorStereotype)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Set related element load exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Offers the stereotypes of the chosen element type.
    ''' </summary>
    Private Sub cbRET_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRET.TextChanged
        Try
            cbREST.Items.Clear()
            cbREST.Items.AddRange(RelatedElementReference.getREElementStereotypes(_Repository, cbRET.Text).ToArray)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Set related element type changed exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Offers the stereotypes of the chosen connector type.
    ''' </summary>
    Private Sub cbRCT_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbRCT.TextChanged
        Try
            cbRCST.Items.Clear()
            cbRCST.Items.AddRange(RelatedElementReference.getREConnectorStereotypes(_Repository, cbRCT.Text).ToArray)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Set related connector type changed exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The stereotype prompt is stored as an empty stereotype, meaning none was chosen. The
    ''' control's name is the related element's name.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAdd.Click
        If cbRET.Text = "" Then
            MsgBox("Please select a related element type or Cancel")
            Exit Sub
        End If
        _Control.RelatedElementName = tbREName.Text
        _Control.Name = tbREName.Text
        _Control.RelatedElementType = cbRET.Text
        _Control.RelatedElementStereotype = If(cbREST.Text = cSelectStereotype, "", cbREST.Text)
        _Control.RelatedConnectorType = cbRCT.Text
        _Control.RelatedConnectorStereotype = If(cbRCST.Text = cSelectStereotype, "", cbRCST.Text)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
