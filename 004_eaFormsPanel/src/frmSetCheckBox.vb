' Dialog that edits one check box control definition, which is passed in and changed in place. On
' load it fills the tagged value combo from the form's type, element type and MDG settings and
' shows the control's current values. Add writes the chosen values back to the control and returns
' OK, Cancel returns Cancel, and a failed save returns No.
Imports eaFormsLibrary
Imports VelriNex
Imports PririLia

Friend Class frmSetCheckBox

    Private _Control As ControlDefinition = Nothing
    Private _Repository As EA.Repository = Nothing
    Private _FD As FormDefinition = Nothing

    Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Repository = pRepository
        _Control = pControl
        _FD = pFormDefinition
    End Sub

    Private Sub frmAddCheckBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
            ' Offered alongside the tagged values so the check box can also be bound to
            ' element.Locked.
            cbTaggedValueName.Items.Add("element.Locked")
            ' With no stored value this prompt text is shown, and Add refuses to save while it
            ' remains.
            cbTaggedValueName.Text = If(_Control.Value <> "", FormatTaggedValueToDisplay(_Control.Value), "Select tagged value from drop down or type a new tagged value here")
            ' CBool reads back the "True"/"False" text written by Add; a value CBool cannot
            ' convert throws, so the display name below is left unset.
            chkDefaultState.Checked = CBool(_Control.DefaultValue)
            ' Falls back to the combo text, which may still be the prompt.
            tbDisplayName.Text = If(_Control.Text <> "", _Control.Text, cbTaggedValueName.Text)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Check box Load exception ", ex.ToString)
        End Try
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click

        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

        Try

            If cbTaggedValueName.Text = "Specify a tagged value" OrElse cbTaggedValueName.Text = "Select tagged value from drop down or type a new tagged value here" Then
                MsgBox("Please select a tagged value or Cancel")
                Exit Sub
            End If

            ' Name and Value both take the stored form of the same tagged value.
            _Control.Name = FormatTaggedValueToStore(cbTaggedValueName.Text)
            _Control.Value = FormatTaggedValueToStore(cbTaggedValueName.Text)
            _Control.DefaultValue = CStr(chkDefaultState.Checked)
            _Control.Text = tbDisplayName.Text
            DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' No tells the caller the save failed, as distinct from OK or Cancel.
            Me.DialogResult = DialogResult.No

        End Try

        Me.Close()

    End Sub

    Private Sub llTextBoxInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCheckBoxInformation.LinkClicked
        Try

            HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1696)

        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Check Box help link exception ", ex.ToString)
        End Try

    End Sub
End Class
