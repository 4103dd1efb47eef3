' Lets the user edit one combo box control definition for a form. The constructor keeps the
' repository, form definition and control, and preloads the content sources and reference list
' names for the form type. Load fills the pickers and, for a control that already has a name,
' restores its stored settings. Change handlers keep dependent fields in step: picking a reference
' list or tagged value fills the CSV box, and editing that box rebuilds the default choices. Add
' checks the chosen item and writes the selections into _Control before closing with OK, while
' Cancel closes without writing.
Imports eaFormsLibrary
Imports PririLia
Friend Class frmSetComboBox
    ''' <summary>
    ''' The definition being edited, which Load reads to restore an existing control and only
    ''' btAdd_Click writes to.
    ''' </summary>
    Dim _Control As ControlDefinition = Nothing
    Dim _Title As String = ""
    Dim _reflist As Collections.ArrayList
    Dim _Repository As EA.Repository = Nothing
    Dim _FD As FormDefinition = Nothing
    ''' <summary>
    ''' Choices offered in cbDisplayItem, which btAdd_Click also uses as the validation set,
    ''' rejecting any typed text not found here.
    ''' </summary>
    Dim _ContentSources As New Collections.ArrayList
    ''' <summary>
    ''' Prompt texts placed in the boxes on Load, and btAdd_Click compares against icbDisplayItem to
    ''' detect that nothing was chosen.
    ''' </summary>
    Const icbDisplayItem As String = "Select item from list below"
    Const icbTaggedValueName As String = "Select tagged value from below or add new name "
    Const icbcbListSelector As String = "Select reference list from below"
    Const itbComboList As String = "Enter list in CSV format"
    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition,
                   Optional ByVal pTitle As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _Control = pControl
        _FD = pFormDefinition
        _Repository = pRepository
        _Title = pTitle
        ' Both lists are read from _FD, so a form definition of Nothing makes the constructor
        ' throw here.
        _reflist = Ref_ComboBox.getListOfEAItemComboBoxReferenceLists(_FD.EAFormType)
        _ContentSources = EAItemDataSources.getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)
    End Sub


    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub frmAddComboBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ref, c As String
        Try
            cbDisplayItem.Text = icbDisplayItem
            cbTaggedValueName.Text = icbTaggedValueName
            cbListSelector.Text = icbcbListSelector
            tbComboList.Text = itbComboList
            'load used table
            For Each lRef As String In _ContentSources
                cbDisplayItem.Items.Add(lRef)
            Next
            'load used reference list
            '==========================
            cbListSelector.Items.Clear()
            For Each ref In _reflist
                cbListSelector.Items.Add(ref)
            Next
            'reset current selection
            '=======================
            If _Control.Name = "" Or _Control.Name = "UI Control" Then
                'this is a fresh control
                'or a request for combobox selector/ or tagged value selection
                cbDisplayItem.Text = "Select contents from drop down"
            Else
                'this is modification to an existing control
                'set selectable value
                If VelriNex.TaggedValueFunctions.isTaggedValue(_Control.Name) Then
                    ' If this text is among the loaded items, setting it raises
                    ' cbDisplayItem.SelectedIndexChanged, which fills the tagged value names
                    ' again.
                    cbDisplayItem.SelectedItem = "Specify a tagged value"
                    SettingSupportFunctions.SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                    If _FD.MDG = "" Or _FD.MDG = "EA Core Elements" Then
                        cbListSelector.Text = "Leave - to use values set by MDG"
                    End If
                    cbTaggedValueName.SelectedItem = VelriNex.TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Name)
                Else
                    cbDisplayItem.SelectedItem = _Control.Name
                End If
                cbListSelector.SelectedItem = _Control.Value
                cbListSelector.Text = "use to select from existing reference data"

                'list contents for default list - 0 ignore for self.entry and objects
                cbDefault.Items.Clear()
                For Each c In VelriNex.TypeConversions.convertCSV2Array(_Control.ComboListSource)
                    cbDefault.Items.Add(c)
                Next
                tbComboList.Text = _Control.ComboListSource
                ' Text is set before SelectedItem so that a default value missing from the list
                ' still shows.
                cbDefault.Text = _Control.DefaultValue
                cbDefault.SelectedItem = _Control.DefaultValue
                cbSorted.Checked = _Control.ComboListSorted
                chkMandatory.Checked = _Control.Mandatory
            End If
            If _Title <> "" Then
                Me.Text = _Title
            End If
        Catch ex As Exception
            ' A failure is logged and the dialog stays open with whatever was filled before it.
            VELVIVANLogForm.reportException("frmSetComboBox - Load exception ", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Choosing "Specify a tagged value" loads the tagged value names for the form's element type
    ''' and MDG, and any other choice puts the tagged value prompt back.
    ''' </summary>
    Private Sub cbComboBoxContents_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDisplayItem.SelectedIndexChanged
        Try
            If cbDisplayItem.Text = "Specify a tagged value" Then
                SettingSupportFunctions.SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                If _FD.MDG = "" Or _FD.MDG = "EA Core Elements" Then
                    cbListSelector.Text = "Leave - to use values set by MDG"
                End If
            Else
                cbTaggedValueName.Text = icbTaggedValueName
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - cbDisplayItem.SelectedIndexChanged exception ", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The checks run first and set DialogResult to None, so a rejected entry keeps the dialog open
    ''' and leaves _Control unchanged.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            If Not _ContentSources.Contains(cbDisplayItem.Text) Then
                MsgBox("Please select a valid item or Cancel")
                Me.DialogResult = DialogResult.None
                Exit Sub
            End If
            ' Every combo box saved here gets a height of 20, whichever branch follows.
            _Control.height = 20
            If Me.cbDisplayItem.Text = icbDisplayItem Then
                MsgBox("Please select a valid item, specify a tagged value or Cancel")
                Me.DialogResult = DialogResult.None
                Exit Sub
            End If
            _Control.ComboListSorted = Me.cbSorted.Checked
            ' For a tagged value, Name and Value both hold the stored form of the chosen tag name,
            ' while the list and default come from the text boxes.
            If cbDisplayItem.Text = "Specify a tagged value" Or cbDisplayItem.Text = "Tagged value set" Then

                _Control.Name = VelriNex.TaggedValueFunctions.FormatTaggedValueToStore(Me.cbTaggedValueName.Text)
                _Control.Value = VelriNex.TaggedValueFunctions.FormatTaggedValueToStore(Me.cbTaggedValueName.Text)
                _Control.ComboListSource = Me.tbComboList.Text
                _Control.DefaultValue = Me.cbDefault.Text
                ' Mandatory follows the state of the box.
                _Control.Mandatory = chkMandatory.Checked
            Else
                'set up standard items name/value
                _Control.Mandatory = chkMandatory.Checked
                _Control.Name = Me.cbDisplayItem.Text
                _Control.Value = Me.cbDisplayItem.Text
                _Control.ComboListSource = Me.tbComboList.Text
                _Control.DefaultValue = Me.cbDefault.Text
                ' On the standard path the looked-up reference list data is written back into the
                ' selector's text and is not copied to _Control.
                Me.cbListSelector.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository,
                                                                         Me.cbListSelector.Text, _FD.MDG, _FD.MDG, _FD.ElementType, False)

            End If
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Any exception while saving closes the dialog with DialogResult No instead of OK.
            Me.DialogResult = DialogResult.No
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' The last argument is True only when the tagged value box holds a tagged value, so the same
    ''' list name can give different data for tags and for standard items.
    ''' </summary>
    Private Sub cbListSelector_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbListSelector.SelectedValueChanged
        Try
            If VelriNex.TaggedValueFunctions.isTaggedValue(cbTaggedValueName.Text) Then
                Me.tbComboList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository,
                                                    CStr(cbListSelector.SelectedItem), _FD.MDG, _FD.MDG, _FD.ElementType, True)
            Else
                Me.tbComboList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository,
                                                    CStr(Me.cbListSelector.SelectedItem), _FD.MDG, _FD.MDG, _FD.ElementType, False)
            End If
            ' With no reference lists loaded, the selector shows a hint to type a CSV list by
            ' hand.
            If Me.cbListSelector.Items.Count = 0 Then
                Me.cbListSelector.Text = "No values found - type own CSV list below"
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - cbListSelector.SelectedValueChanged exception ", ex.ToString())
        End Try
    End Sub

    Private Sub llComboBox_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llComboBox.LinkClicked
        Try
            ' Opens help topic 1694 of eaFormsHelp.chm, and a failure is only logged.
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1694)
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - llLabelInformation_LinkClicked  exception ", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Each edit rebuilds the default choices from the CSV text: "Low,Medium,High" gives three
    ''' items and resets the shown default to "NOT SET".
    ''' </summary>
    Private Sub tbComboList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbComboList.TextChanged
        Try
            'list contents for default list - 0 ignore for self.entry and objects
            cbDefault.Items.Clear()
            cbDefault.Text = "NOT SET"
            For Each c As String In VelriNex.TypeConversions.convertCSV2Array(tbComboList.Text)
                cbDefault.Items.Add(c)
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - tbComboList_TextChanged exception ", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' For a tagged value, the first tag of the form's MDG stereotype whose name equals the chosen
    ''' text supplies the CSV list. If the stereotype or tag is not found, the list is left as it
    ''' is.
    ''' </summary>
    Private Sub cbTaggedValueName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTaggedValueName.SelectedIndexChanged
        Try
            If cbDisplayItem.Text = "Specify a tagged value" Then
                If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(_FD.MDGStereotype) Then
                    Dim MDGTag As StereotypedMDGInformation = MDGInformation.currentMDGStereoTypedElementInformation.Item(_FD.MDGStereotype)
                    For Each ti As TagItem In MDGTag.TagItems
                        If ti.tTagname = cbTaggedValueName.Text Then
                            Me.tbComboList.Text = CStr(ti.tValues)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - cbTaggedValueName_SelectedIndexChanged exception ", ex.ToString())
        End Try
    End Sub
End Class
