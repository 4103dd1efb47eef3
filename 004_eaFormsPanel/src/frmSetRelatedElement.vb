Imports eaFormsLibrary
Imports PririLia

''' <summary>
''' Dialog that fills in a new related element control's ControlDefinition: the related element's
''' name, type and stereotype, and the type and stereotype of the connector that relates it. The
''' lists come from the repository, as in the control definition editor.
''' </summary>
Friend Class frmSetRelatedElement
    Inherits frmSetInCode

    Friend WithEvents tbREName As New TextBox
    Friend WithEvents cbRET As New ComboBox
    Friend WithEvents cbREST As New ComboBox
    Friend WithEvents cbRCT As New ComboBox
    Friend WithEvents cbRCST As New ComboBox

    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition)
        _Repository = pRepository
        _Control = pControl
        layOut("Set related element", 400, 130, "Name", tbREName, "Element type", cbRET,
               "Element stereotype", cbREST, "Connector type", cbRCT, "Connector stereotype", cbRCST)
        Try
            tbREName.Text = _Control.RelatedElementName
            cbRET.Items.AddRange(TypeLists.CreateElementTypesList(_Repository, "").ToArray)
            cbRCT.Items.AddRange(RelatedElementReference.getREConnectorTypes(_Repository, "").ToArray)
            cbRET.Text = _Control.RelatedElementType
            cbRCT.Text = _Control.RelatedConnectorType
            cbREST.Text = If(_Control.RelatedElementStereotype = "", RelatedElementReference.cRSTx, _Control.RelatedElementStereotype)
            cbRCST.Text = If(_Control.RelatedConnectorStereotype = "", RelatedElementReference.cRSTx, _Control.RelatedConnectorStereotype)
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
        _Control.RelatedElementStereotype = If(cbREST.Text = RelatedElementReference.cRSTx, "", cbREST.Text)
        _Control.RelatedConnectorType = cbRCT.Text
        _Control.RelatedConnectorStereotype = If(cbRCST.Text = RelatedElementReference.cRSTx, "", cbRCST.Text)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
