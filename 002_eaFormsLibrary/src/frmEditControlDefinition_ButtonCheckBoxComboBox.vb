' Edits the button, checkbox, combo box and data grid kinds of control definition in the editor
' dialog. Each Load routine copies the shared _Control definition into that kind's widgets, and
' each Update routine copies the widgets back into _Control. Event handlers keep dependent widgets
' in step: choosing a list source or a tagged value fills a list text box, and that text box's
' TextChanged handler then rebuilds the default value choices. The handlers first check that
' _Control is not Nothing, so events raised before a definition is loaded change nothing. The
' load, update and event routines catch their own exceptions and pass them to VELVIVANLogForm
' instead of letting them reach the caller.
Imports EA
Imports FDCD

Imports PririLia
Imports VelriNex
Partial Friend Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

    '### EDITFORMCONSTANT
    '### EDITFORMCONSTANT END

    'Required by the Windows Form Designer

    Private Sub frmEditControlUpdate_Button()

        ' Copies the button widgets into _Control. Which extra fields are written depends on the
        ' action text. "Conditional next form" matches two of the blocks below, so it sets both
        ' NextPlace and DefaultValue.
        Try
            If Ref_Buttons.ButtonActionTexts.Contains(cbButtonAction.Text) Then
                MsgBox("Please select a valid button or Cancel", MsgBoxStyle.Exclamation, "Select valid button action")
                Exit Sub
            Else
                ' Name is read here, before the package branch below can overwrite tbButtonName
                ' with a resolved package name.
                _Control.Name = tbButtonName.Text
                _Control.Value = cbButtonAction.Text

                _Control.Text = tbButtonText.Text
                _Control.Autosize = chkbAttributesAutosize.Checked

                '### EDITFORMCONSTANT

                If _Control.Value = "Save and run script" _
                    Or _Control.Value = "Run script and conditionally Save" _
                    Or _Control.Value = "Run script" Then
                    ' Script-running actions keep the script text in DefaultValue rather than a
                    ' value.
                    _Control.DefaultValue = tbScript.Text
                End If
                If _Control.Value = "Next Package" _
                Or _Control.Value = "Save and Next Package" Then
                    ' For package navigation, DefaultValue holds the target package GUID. The
                    ' double-click handlers fill tbDefaultValue with that GUID.
                    _Control.DefaultValue = tbDefaultValue.Text
                    ' Shows the resolved package name when the GUID belongs to this model;
                    ' otherwise it clears the box.
                    tbButtonName.Text = If(ItemChecks.isValidElementGUIDForThisModel(_Repository, _Control.DefaultValue), _Repository.GetPackageByGuid(_Control.DefaultValue).Name, "")
                End If
                If _Control.Value = "Next Package (relative)" Or _Control.Value = "Save and Next Package (relative)" Then
                    ' Relative navigation stores the parent selection in DefaultValue and the
                    ' child selection in NextPlace.
                    _Control.DefaultValue = cbParent.Text
                    _Control.NextPlace = cbChild.Text
                End If
                If _Control.Value = "Next Form" Or _Control.Value = "Conditional next form" Then
                    ' "Select form name" is the unselected prompt. Leaving it in place keeps the
                    ' existing NextPlace.
                    If Not cbFormNames.Text = "Select form name" Then
                        _Control.NextPlace = cbFormNames.Text
                    End If
                End If
                If _Control.Value = "Conditional next form" Then
                    _Control.DefaultValue = tbScript.Text
                End If
            End If
            '### EDITFORMCONSTANT END
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' A double click opens a package picker, but only on element forms whose button action is
    ''' "Next Package". The chosen package's name and GUID go straight into _Control and the text
    ''' boxes.
    ''' </summary>
    Private Sub tbButtonName_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbButtonName.DoubleClick

        Dim EAItemID As Integer
        Dim eaItem As EA.Element

        Try
            If _FD.EAFormType = EAFFormType.Element Then
                If cbButtonAction.Text = "Next Package" Then
                    EAItemID = _Repository.InvokeConstructPicker("IncludedTypes=Package")

                    If EAItemID = 0 Then
                        ' A result of 0 means nothing usable was picked. The picker reopens for as
                        ' long as that holds and the user answers Yes.
                        Do While (EAItemID = 0 And MsgBox("Please select a valid package - you cannot select a root node - do you want to try again", MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
                            EAItemID = _Repository.InvokeConstructPicker("IncludedTypes=Package")
                            If EAItemID > 0 Then Exit Do
                        Loop
                    End If

                    ' If the user declines to retry, _Control and the text boxes are left
                    ' unchanged.
                    If EAItemID = 0 Then Exit Sub

                    ' The picked package is read as an element, and its ElementGUID is used as the
                    ' package GUID in the rest of this routine.
                    eaItem = _Repository.GetElementByID(EAItemID)
                    _Control.Name = eaItem.Name
                    _Control.DefaultValue = eaItem.ElementGUID

                    ' The GUID is checked against the model before GetPackageByGuid is called for
                    ' the display name.
                    If ItemChecks.isValidElementGUIDForThisModel(_Repository, _Control.DefaultValue) Then
                        tbButtonName.Text = _Repository.GetPackageByGuid(_Control.DefaultValue).Name
                        tbDefaultValue.Text = _Control.DefaultValue
                    Else
                        tbButtonName.Text = ""
                    End If
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportAppError(ex.ToString, "")

        End Try

    End Sub

    ''' <summary>
    ''' Fills only the text boxes, not _Control. frmEditControlUpdate_Button copies tbDefaultValue
    ''' into DefaultValue later for the package actions.
    ''' </summary>
    Private Sub tbDefaultValue_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDefaultValue.DoubleClick

        Dim EAItemID As Integer
        Dim eaItem As EA.Element

        Try
            If _FD.EAFormType = EAFFormType.Element Then
                EAItemID = _Repository.InvokeConstructPicker("IncludedTypes=Package")
                ' An ID the check rejects, such as a cancelled picker, leaves both boxes as they
                ' were and shows a message.
                If ItemChecks.isvalidElementID(_Repository, EAItemID) Then
                    eaItem = _Repository.GetElementByID(EAItemID)
                    tbDefaultValue.Text = eaItem.ElementGUID
                    tbButtonName.Text = eaItem.Name
                Else
                    MsgBox("Not a valid target please try again")

                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportAppError(ex.ToString, "")

        End Try
    End Sub

    ''' <summary>
    ''' Shows the checkbox group and fills its widgets from _Control. The choices are the tagged
    ''' values for this form's element type and MDG stereotype, plus the pseudo-entry
    ''' "element.Locked".
    ''' </summary>
    Private Sub frmEditControlLoad_CheckBox()

        Try

            gbCheckBox.Enabled = True
            btSetControlBackImage.Visible = True
            btClearControlBackImage.Visible = True
            gbCheckBox.Location = New System.Drawing.Point(437, 5)
            gbCheckBox.Visible = True
            gbCheckBox.Text = "Checkbox - tagged value selection"

            gbTooltip.Visible = True

            cbSaveOnChange.Visible = True
            cbSaveOnChange.Checked = _Control.SaveOnChange

            cbCheckBoxTaggedValue.Items.Clear()

            SettingSupportFunctions.SetTaggedValues(cbCheckBoxTaggedValue, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
            ' "element.Locked" is added after the tagged values. It is shown and stored exactly as
            ' written, not passed through the tagged-value display and store formatting.
            cbCheckBoxTaggedValue.Items.Add("element.Locked")
            If _Control.Value = "element.Locked" Then
                cbCheckBoxTaggedValue.Text = _Control.Value
            Else
                ' An empty Value shows a prompt text instead of a tagged value name.
                cbCheckBoxTaggedValue.Text = If(_Control.Value <> "", TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Value), "Select tagged value from drop down or type a new tagged value here")
            End If

            ' With no display text stored, the label falls back to whatever text the tagged value
            ' box now shows, which may be the prompt.
            tbDisplayName.Text = If(_Control.Text <> "", _Control.Text, cbCheckBoxTaggedValue.Text)

            cbcCheckBoxDefaultValue.Visible = True
            ' DefaultValue holds the checkbox's initial state. frmEditControlUpdate_CheckBox
            ' writes the Checked state back into it.
            cbcCheckBoxDefaultValue.Checked = _Control.DefaultValue

            cbBorderStyle.Visible = False
            lbBorderStyle.Visible = False
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

    End Sub

    ''' <summary>
    ''' The reverse of frmEditControlLoad_CheckBox. The "element.Locked" entry is kept as is, and
    ''' any other text is converted to the stored tagged-value form.
    ''' </summary>
    Private Sub frmEditControlUpdate_CheckBox()

        Try
            _Control.Name = tbControlName.Text

            If cbCheckBoxTaggedValue.Text = "element.Locked" Then
                _Control.Value = "element.Locked"
            Else
                _Control.Value = TaggedValueFunctions.FormatTaggedValueToStore(cbCheckBoxTaggedValue.Text)
            End If
            _Control.Text = tbDisplayName.Text

            _Control.DefaultValue = cbcCheckBoxDefaultValue.Checked

            _Control.SaveOnChange = cbSaveOnChange.Checked

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the combo box group. It fills the data-item and reference-list choices for this form
    ''' type and element type, then, for an existing control, selects its data source and rebuilds
    ''' its default value list.
    ''' </summary>
    Private Sub frmEditControlLoad_ComboBox()
        Dim cbdisplayname As String
        Dim cblistsource As String
        Dim cbdefaultvalue As String
        Dim tvname As String
        Dim defaultValueName As String

        Try

            cbSaveOnChange.Visible = True
            cbSaveOnChange.Checked = _Control.SaveOnChange
            '### EDITFORMCONSTANT
            _reflist = Ref_ComboBox.getListOfEAItemComboBoxReferenceLists(_FD.EAFormType)
            ' _reflist and _ContentSources are fields, so other handlers of the form can reuse
            ' these lists after the load.
            _ContentSources = EAItemDataSources.getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)

            gbCombobox.Enabled = True
            gbCombobox.Location = New System.Drawing.Point(437, 5)
            gbCombobox.Visible = True

            gbCheckBox.Text = "Checkbox - tagged value selection"
            cbComboBoxDisplayItem.Text = icbDisplayItem
            cbComboBoxTaggedValueName.Text = icbTaggedValueName
            cbComboBoxListSelector.Text = icbcbListSelector
            tbComboBoxComboList.Text = itbComboList
            cbComboBoxListSorted.Checked = _Control.ComboListSorted

            For Each cbdisplayname In _ContentSources
                cbComboBoxDisplayItem.Items.Add(cbdisplayname)
            Next

            cbComboBoxListSelector.Items.Clear()
            For Each cblistsource In _reflist
                cbComboBoxListSelector.Items.Add(cblistsource)
            Next
            'Control level stuff
            If _Control.Name = "" Or _Control.Name = "UI Control" Then
                cbComboBoxDisplayItem.Text = "Select contents from drop down"
            Else
                If TaggedValueFunctions.isTaggedValue(_Control.Value) Then
                    ' Selecting this item can raise cbDisplayItem_SelectedIndexChanged, which
                    ' fills cbComboBoxTaggedValueName from the MDG before the name is looked up
                    ' below.
                    cbComboBoxDisplayItem.SelectedItem = "Specify a tagged value"

                    '   remove "EA" prefix in tagged value name
                    tvname = TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Value)
                    ' A ComboBox only selects an entry that is already in its Items, so a tagged
                    ' value missing from the list is added first.
                    If cbComboBoxTaggedValueName.Items.Contains(tvname) Then
                    Else
                        cbComboBoxTaggedValueName.Items.Add(tvname)
                    End If
                    cbComboBoxTaggedValueName.SelectedItem = TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Value)

                Else
                    cbComboBoxDisplayItem.SelectedItem = _Control.Value
                End If

                cbComboBoxListSelector.Text = "use to select from existing reference data"
                cbDefault.Items.Clear()
                cbComboBoxDefaultValue.Items.Clear()
                defaultValueName = ""
                ' The default value choices come from the stored list, split the same way
                ' tbComboList_TextChanged splits it.
                For Each cbdefaultvalue In TypeConversions.ConvertStereotypesInStringToArrayList(_Control.ComboListSource)
                    cbComboBoxDefaultValue.Items.Add(cbdefaultvalue)
                Next

                ' A tagged value keeps the "Specify a tagged value" selection made above.
                If Not _Control.Value = "" AndAlso Not TaggedValueFunctions.isTaggedValue(_Control.Value) Then
                    cbComboBoxDisplayItem.SelectedItem = _Control.Value
                End If

                ' Setting this text can raise tbComboList_TextChanged, which rebuilds the default
                ' list and resets its text to "NOT SET". That is why the default value is assigned
                ' only after this line.
                tbComboBoxComboList.Text = _Control.ComboListSource
                cbComboBoxDefaultValue.Text = _Control.DefaultValue
                cbComboBoxDefaultValue.SelectedItem = _Control.DefaultValue

                cbBorderStyle.Visible = False
                lbBorderStyle.Visible = False

                tbControlName.Text = _Control.Text
            End If

            gbCombobox.Text = "Combobox - element data item"
            '### EDITFORMCONSTANT END

            gbTooltip.Visible = True

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try


    End Sub

    ''' <summary>
    ''' Writes the combo box widgets into _Control. Either tagged-value entry in the display item
    ''' box stores the tagged value name in stored form. Any other entry stores the display item
    ''' itself as Value.
    ''' </summary>
    Private Sub frmEditControlUpdate_ComboBox()

        Try
            If cbComboBoxDisplayItem.Text = "Specify a tagged value" Or cbComboBoxDisplayItem.Text = "Tagged value set" Then
                _Control.Value = TaggedValueFunctions.FormatTaggedValueToStore(cbComboBoxTaggedValueName.Text)
                _Control.ComboListSource = tbComboBoxComboList.Text
                _Control.DefaultValue = cbComboBoxDefaultValue.Text
            Else
                _Control.Value = cbComboBoxDisplayItem.Text
                _Control.ComboListSource = tbComboBoxComboList.Text
                _Control.DefaultValue = cbComboBoxDefaultValue.Text
                ' Only the selector box on the form changes here: its text is replaced by the
                ' reference list data fetched for its current text.
                cbComboBoxListSelector.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbComboBoxListSelector.Text, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, False)
            End If

            ' Text comes from tbControlName, which the load fills from _Control.Text. Name follows
            ' the data source, as the run-time combo box saves to its Name.
            _Control.Name = _Control.Value
            _Control.Text = tbControlName.Text
            _Control.ComboListSorted = cbComboBoxListSorted.Checked
            cbBorderStyle.Visible = False
            _Control.SaveOnChange = cbSaveOnChange.Checked
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the chosen reference list into tbComboBoxComboList. The final argument is True when
    ''' the tagged value name box holds a tagged value. The new text then rebuilds the default value
    ''' choices through tbComboList_TextChanged.
    ''' </summary>
    Private Sub cbListSelector_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComboBoxListSelector.SelectedValueChanged

        Try
            If _Control IsNot Nothing Then
                If TaggedValueFunctions.isTaggedValue(cbComboBoxTaggedValueName.Text) Then
                    tbComboBoxComboList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbComboBoxListSelector.SelectedItem, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, True)
                Else
                    tbComboBoxComboList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbComboBoxListSelector.SelectedItem, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, False)
                End If

                ' The hint appears only when the selector has no entries at all, not when the
                ' chosen list is merely empty.
                If cbComboBoxListSelector.Items.Count = 0 Then
                    cbComboBoxListSelector.Text = "No values found - type own CSV list below"
                End If


            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - cbListSelector.SelectedValueChanged exception ", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the cbDefault choices from the comma-separated selection list. Each rebuild resets
    ''' the shown default to "NOT SET", so any earlier default has to be chosen again.
    ''' </summary>
    Private Sub tbComboBoxSelectionList_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbComboBoxSelectionList.TextChanged
        Dim s As String
        Try
            If Not _Control Is Nothing Then
                cbDefault.Items.Clear()
                cbDefault.Text = "NOT SET"
                For Each s In TypeConversions.convertCSV2Array(tbComboBoxSelectionList.Text)
                    cbDefault.Items.Add(s)
                Next
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - tbComboBoxSelectionList_TextChanged exception ", ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the default value choices whenever the combo list text changes, including when the
    ''' load or another handler sets it. The shown default resets to "NOT SET".
    ''' </summary>
    Private Sub tbComboList_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbComboBoxComboList.TextChanged
        Dim s As String

        Try
            If Not _Control Is Nothing Then
                cbComboBoxDefaultValue.Items.Clear()
                cbComboBoxDefaultValue.Text = "NOT SET"

                For Each s In TypeConversions.ConvertStereotypesInStringToArrayList(tbComboBoxComboList.Text)
                    cbComboBoxDefaultValue.Items.Add(s)
                Next
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - tbComboList_TextChanged exception ", ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Choosing "Specify a tagged value" loads the tagged value names for this element type and MDG
    ''' stereotype. Any other choice resets the name box to icbTaggedValueName.
    ''' </summary>
    Private Sub cbDisplayItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComboBoxDisplayItem.SelectedIndexChanged
        Try

            If Not _Control Is Nothing Then

                If cbComboBoxDisplayItem.Text = "Specify a tagged value" Then
                    SettingSupportFunctions.SetTaggedValues(cbComboBoxTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                    ' With no MDG or only "EA Core Elements", the selector shows a hint rather
                    ' than a list choice.
                    If _FD.MDG = "" Or _FD.MDG = "EA Core Elements" Then cbComboBoxListSelector.Text = "Leave - to use values set by MDG"
                Else
                    cbComboBoxTaggedValueName.Text = icbTaggedValueName

                End If

            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - cbDisplayItem.SelectedIndexChanged exception ", ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the current MDG stereotype and copies the value list of the first tag whose name
    ''' matches the selection into the combo list box. That in turn rebuilds the default value
    ''' choices.
    ''' </summary>
    Private Sub cbTaggedValueName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComboBoxTaggedValueName.SelectedIndexChanged
        Dim mdgInfo As StereotypedMDGInformation
        Dim tp As TagItem

        Try
            If Not _Control Is Nothing Then
                ' A stereotype that is not in the MDG dictionary leaves the combo list text
                ' unchanged.
                If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(_FD.MDGStereotype) Then

                    mdgInfo = MDGInformation.currentMDGStereoTypedElementInformation.Item(_FD.MDGStereotype)
                    For Each tp In mdgInfo.TagItems
                        '   In this context the tagged value holds the list to the form is greatly simplified
                        '
                        If tp.tTagname = cbComboBoxTaggedValueName.Text Then
                            tbComboBoxComboList.Text = tp.tValues
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor -  cbTaggedValueName_SelectedIndexChanged exception ", ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Works like cbListSelector_SelectedValueChanged, but for the selection list. The tagged-value
    ''' flag is taken from cbDataSourceTaggedValue, and the result goes into
    ''' tbComboBoxSelectionList, whose handler refills cbDefault.
    ''' </summary>
    Private Sub cbSelectionList_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectionList.SelectedValueChanged
        Try
            If _Control IsNot Nothing Then

                If TaggedValueFunctions.isTaggedValue(cbDataSourceTaggedValue.Text) Then
                    tbComboBoxSelectionList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbSelectionList.SelectedItem, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, True)
                Else
                    tbComboBoxSelectionList.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbSelectionList.SelectedItem, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, False)
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - cb items value changed exception", ex.ToString)
        End Try
    End Sub

    '---------- Data Grid

    Private Sub frmEditControlLoad_DataGrid()
        ' Shows the data grid editor button and rearranges the shared attribute widgets at fixed
        ' positions for the grid layout.
        Try

            btEditDataGrid.Enabled = True
            btEditDataGrid.Visible = True
            btEditDataGrid.Location = New System.Drawing.Point(450, 140)
            tbDataGrid.Visible = True
            tbDataGrid.Location = New System.Drawing.Point(450, 20)

            chkbAttributesReadOnly.Visible = True
            chkbAttributesReadOnly.Checked = _Control.isReadOnly
            chkbAttributesReadOnly.Location = New System.Drawing.Point(31, 55)

            cbSaveOnChange.Visible = True
            cbSaveOnChange.Checked = _Control.SaveOnChange
            ' For a data grid, the SaveOnChange flag is relabelled and means saving and closing on
            ' a double click.
            cbSaveOnChange.Text = "Save and close on double click"
            cbSaveOnChange.Location = New System.Drawing.Point(31, 87)

            lbTabOrder.Location = New System.Drawing.Point(31, 119)
            tbAttributesTabOrder.Location = New System.Drawing.Point(125, 114)

            lbAnchor.Location = New System.Drawing.Point(31, 150)

            tbAttributesAnchor.Location = New System.Drawing.Point(125, 147)
            tbID.Location = New System.Drawing.Point(128, 178)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even when disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
