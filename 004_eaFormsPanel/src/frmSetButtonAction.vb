Imports eaFormsLibrary
Imports PririLia

''' <summary>
''' Dialog that fills in a new button's ControlDefinition: Value and Name hold the action chosen
''' from Ref_Buttons' list, Text the caption, DefaultValue the script (script actions) or the
''' target package's GUID (next package actions), NextPlace the next form's name.
''' </summary>
Friend Class frmSetButtonAction
    Inherits frmSetInCode

    Private _DefaultValue As String = ""

    Friend WithEvents cbButtonAction As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents tbButtonText As New TextBox
    Friend WithEvents btScript As New Button With {.Text = "Script..."}
    Friend WithEvents btPackage As New Button With {.Text = "Package..."}
    Friend WithEvents lbPackage As New Label With {.AutoSize = True}
    Friend WithEvents cbFormNames As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition, ByVal pFormNames As IEnumerable)
        _Repository = pRepository
        _Control = pControl
        layOut("Set button action", 380, 100, "Action", cbButtonAction, "Button text", tbButtonText,
               "Script", btScript, "Next package", btPackage, "Next form", cbFormNames)
        lbPackage.Location = New Point(190, 12 + 3 * 28 + 3)
        Controls.Add(lbPackage)

        cbFormNames.Items.Add(Ref_Buttons.cSelectFormName)
        If pFormNames IsNot Nothing Then
            For Each lFormName As String In pFormNames
                cbFormNames.Items.Add(lFormName)
            Next
        End If
        cbFormNames.SelectedIndex = 0
        For Each lAction As String In Ref_Buttons.getEAItemButtonActionList(pFormDefinition.EAFormType, pFormDefinition.ElementType)
            cbButtonAction.Items.Add(lAction)
        Next
        cbButtonAction.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Offers the script, package and form choices only for the actions that use them, and puts
    ''' the action on the button as its caption.
    ''' </summary>
    Private Sub cbButtonAction_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbButtonAction.SelectedIndexChanged
        Dim lAction As String = cbButtonAction.Text
        btScript.Enabled = lAction.Contains("script") Or lAction = Ref_Buttons.cbtConditionalNextForm
        btPackage.Enabled = lAction = Ref_Buttons.cbtNextPackage Or lAction = Ref_Buttons.cbtSaveAndNextPackage
        cbFormNames.Enabled = lAction = Ref_Buttons.cbtNextForm Or lAction = Ref_Buttons.cbtConditionalNextForm
        If Not Ref_Buttons.ButtonActionTexts.Contains(lAction) Then tbButtonText.Text = lAction
    End Sub

    Private Sub btScript_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btScript.Click
        Try
            Dim lScriptForm As New frmEnterScript
            lScriptForm.tbScript.Text = _DefaultValue
            lScriptForm.ShowDialog()
            _DefaultValue = lScriptForm.tbScript.Text
            lScriptForm.Dispose()
        Catch ex As Exception
            VELVIVANLogForm.reportException("Set button action script exception ", ex.ToString)
        End Try
    End Sub

    Private Sub btPackage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPackage.Click
        Try
            Dim lElementID As Integer = _Repository.InvokeConstructPicker("IncludedTypes=Package")
            If lElementID = 0 Then Exit Sub
            Dim lPackageElement As EA.Element = _Repository.GetElementByID(lElementID)
            _DefaultValue = lPackageElement.ElementGUID
            lbPackage.Text = lPackageElement.Name
        Catch ex As Exception
            VELVIVANLogForm.reportException("Set button action package exception ", ex.ToString)
        End Try
    End Sub

    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAdd.Click
        Dim lAction As String = cbButtonAction.Text
        If Ref_Buttons.ButtonActionTexts.Contains(lAction) Then
            MsgBox("Please select a valid button or Cancel", MsgBoxStyle.Exclamation, "Select valid button action")
            Exit Sub
        End If
        _Control.Name = lAction
        _Control.Value = lAction
        _Control.Text = tbButtonText.Text
        If btScript.Enabled Or btPackage.Enabled Then _Control.DefaultValue = _DefaultValue
        If cbFormNames.Enabled And cbFormNames.SelectedIndex > 0 Then _Control.NextPlace = cbFormNames.Text
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
