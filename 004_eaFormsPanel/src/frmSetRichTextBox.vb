Imports eaFormsLibrary
Imports EA
Imports eaFormsLibrary.SettingSupportFunctions
Imports eaFormsLibrary.EAItemDataSources
Imports PririLia.VELVIVANLogForm
Imports VelriNex.HelpHelper
Imports VelriNex.TaggedValueFunctions
Friend Class frmSetRichTextBox
    Dim _Control As eaFormsLibrary.ControlDefinition = Nothing
    Dim _Title As String = ""
    Dim _Repository As EA.Repository = Nothing
    Dim _FD As eaFormsLibrary.FormDefinition

    'content sources
    Dim _ContentSources As New ArrayList
    '
    ' frmSetRichTextBox  - constructor 
    '          creates the form to collect the data
    '           pControl holds information about the control
    '           pTitle provides a title for the dialog box - if left blank, the title default to Add a Rich Text Box
    '           pRepository is a handle to the repository holding the thing being formd
    '           pFormDefinition is as it says - EA forms - see the type from eaFormsLibrary

    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As eaFormsLibrary.FormDefinition, ByRef pControl As eaFormsLibrary.ControlDefinition, Optional ByVal pTitle As String = "")
        'Assign the item data to the appropriate variables
        Me.InitializeComponent()
        Me._Control = pControl
        Me._Repository = pRepository
        Me._Title = pTitle
        Me._FD = pFormDefinition
    End Sub
    ' frmAddRichTextBox_Load - on loading the form, if it is being used to modify a rich text box you want
    ' to pick up the data already set into the control
    ' 
    Private Sub frmAddRichTextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim contentSource As String
            ' Only element and connector forms get content sources; any other form type leaves the
            ' list empty and the combo without items.
            Select Case _FD.EAFormType
                Case eaFormsLibrary.EAFFormType.EAElement
                    _ContentSources = getContentSourcesForElementForRTB(_FD.EAFormType)
                Case eaFormsLibrary.EAFFormType.EAConnector
                    _ContentSources = getContentSourcesForConnectorForRTB(_FD.EAFormType)
            End Select
            For Each contentSource In _ContentSources
                cbRichTextBoxContents.Items.Add(contentSource)
            Next
            'set the combobox value to that currently in use drawing it in (may need to parse it out)

            If _Control.Value <> "" Then
                ' The tagged value combo is filled before its selected item is set, so the saved
                ' name can match an entry in the list.
                If isTaggedValue(_Control.Value) = True Then
                    cbRichTextBoxContents.Text = "Tagged value set"
                    ' set list of tagged values in tagged value combo box
                    SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                    ' set selected tagged value from the _Control.Value
                    cbTaggedValueName.SelectedItem = FormatTaggedValueToDisplay(_Control.Name)
                Else
                    cbRichTextBoxContents.Text = _Control.Value
                End If
            Else
                cbRichTextBoxContents.Text = "Select contents from drop down"
            End If
            chkMandatory.Checked = _Control.Mandatory
            'set the dialog title - if given
            If _Title <> "" Then Me.Text = _Title
        Catch ex As Exception
            reportException("Add rich text box load exception", ex.ToString)
        End Try

    End Sub

    'btCancel_Click - the interface's cancel button 
    '                   get out of dodge
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try

            ' This text must match the placeholder set on load exactly, or an unselected
            ' placeholder would be saved as the content source.
            If cbRichTextBoxContents.Text = "Select contents from drop down" Then
                'warn the user and reattempt collection
                MsgBox("Please select a valid item or Cancel")
            Else
                ' "Tagged value set" is the text shown when an existing tagged value control is
                ' reopened, so both strings take the tagged value path.
                If cbRichTextBoxContents.Text = "Specify a tagged value" Or cbRichTextBoxContents.Text = "Tagged value set" Then
                    _Control.Mandatory = chkMandatory.Checked
                    ' Name and Value both get the same stored form, which lets the load step read
                    ' Value to detect a tagged value and Name to reselect it.
                    _Control.Name = FormatTaggedValueToStore(cbTaggedValueName.Text)
                    _Control.Value = FormatTaggedValueToStore(cbTaggedValueName.Text)
                Else
                    'save the value unless it is the name used as the select from dropdown
                    _Control.Mandatory = chkMandatory.Checked
                    _Control.Name = cbRichTextBoxContents.Text
                    _Control.Value = cbRichTextBoxContents.Text
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            End If

        Catch ex As Exception
            ' On a modal form, setting DialogResult ends the dialog, so the caller sees No rather
            ' than OK after a save failure.
            Me.DialogResult = Windows.Forms.DialogResult.No
        End Try
    End Sub

    Private Sub llRichTextBoxInformation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRichTextBoxInformation.LinkClicked
        Try
            helpFor(Me, "eaFormsHelp.chm", 1691)
        Catch ex As Exception
            reportException("Add rich text box help link exception", ex.ToString)
        End Try

    End Sub

    Private Sub cbRichTextBoxContents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRichTextBoxContents.SelectedIndexChanged
        Try
            ' also may have tagged values named - set up the combo respectively
            If cbRichTextBoxContents.Text = "Specify a tagged value" Then
                ' The tagged value combo is filled only here or on load, so it stays empty until a
                ' tagged value source is chosen.
                SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
            End If
        Catch ex As Exception
            reportException("Add Rich Text Box tagged value requested exception ", ex.ToString)
        End Try

    End Sub


End Class
