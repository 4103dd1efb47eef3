' Partial editor-form logic that loads a control definition's settings into the group box for its
' type and writes the edited values back to `_Control`. It covers labels, link labels, list views,
' related-element references and rich text boxes. Each frmEditControlLoad_ routine shows and
' positions one group box at (437, 5) and fills its lists from the repository, `_FD` and
' `_Control`. The matching frmEditControlUpdate_ routine copies the box's fields back, mapping
' prompt texts to empty strings. Change handlers keep dependent lists in step: a type combo
' reloads its stereotype combo, and a tagged value can fill the selection list.
Imports FDCD
Imports VelriNex

Partial Friend Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only acts on element forms whose control is a linked package status control. It asks for a
    ''' package, then stores that package's name and GUID on the control and locks both fields.
    ''' </summary>
    Private Sub tbTargetName_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTargetName.DoubleClick
        Try
            If _FD.EAFormType = EAFFormType.Element Then
                If _Control.Value = "Linked package status" Then
                    Dim lngPackageID As Integer
                    ' The picker is limited to packages, and a result of 0 means no usable package
                    ' was picked.
                    lngPackageID = _Repository.InvokeConstructPicker("IncludedTypes=Package")
                    If lngPackageID = 0 Then
                        ' The user is asked again only while the result stays 0 and they answer
                        ' Yes; answering No leaves 0 and the handler exits below.
                        Do While lngPackageID = 0 And MsgBox("Please select a valid package - you cannot select a root node - do you want to try again", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                            lngPackageID = _Repository.InvokeConstructPicker("IncludedTypes=Package")
                            If lngPackageID > 0 Then
                                Exit Do
                            End If
                        Loop
                    End If
                    ' Leaves the control untouched when no package was chosen, so an earlier link
                    ' survives a cancelled pick.
                    If lngPackageID = 0 Then Exit Sub
                    If lngPackageID = 0 Then
                    Else
                        _Control.Value = "Linked package status"
                        ' The picked ID is passed to GetElementByID, and the returned element
                        ' supplies the name shown and the GUID kept in DefaultValue.
                        Dim SelectedPackage As EA.Element = _Repository.GetElementByID(lngPackageID)
                        _Control.Name = SelectedPackage.Name
                        _Control.DefaultValue = SelectedPackage.ElementGUID
                        ' The link is then read-only both on the control definition and in the
                        ' GUID text box, so it can only be changed through this picker.
                        _Control.isReadOnly = True
                        tbRelatedGUID.Text = _Control.DefaultValue
                        tbRelatedGUID.ReadOnly = True
                        tbTargetName.Text = _Control.Name
                    End If
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the tagged-value combo with the tagged values for the `_FD` element type and MDG, then
    ''' shows a prompt in its text. When the box is checked, this happens only if the data source is
    ''' "Specify a tagged value".
    ''' </summary>
    Private Sub chkApplyStereotype_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDataSourceApplyStereotype.CheckedChanged
        Try
            If _Control IsNot Nothing Then
                If chkDataSourceApplyStereotype.Checked Then
                    ' Nothing is added while checked unless the tagged-value source is chosen, so
                    ' the combo stays as it was for other data sources.
                    If cbDataSourceValue.SelectedItem = "Specify a tagged value" Then
                        For Each TV As String In TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.ElementType, _FD.MDG)
                            cbDataSourceTaggedValue.Items.Add(TaggedValueFunctions.FormatTaggedValueToDisplay(TV))
                        Next
                        cbDataSourceTaggedValue.Text = "Select tagged value from drop down or type a new tagged value here"
                    End If
                Else
                    ' When unchecked, the list is filled whatever data source is selected.
                    For Each TV As String In TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.ElementType, _FD.MDG)
                        cbDataSourceTaggedValue.Items.Add(TaggedValueFunctions.FormatTaggedValueToDisplay(TV))
                    Next
                    cbDataSourceTaggedValue.Text = "Select tagged value from drop down or type a new tagged value here"
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - chkApplyStereotype_CheckedChanged exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the MDG stereotype information for the `_FD` element type and copies the value list
    ''' of the tag whose name matches the combo text into the selection list box.
    ''' </summary>
    Private Sub cbTaggedValue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDataSourceTaggedValue.SelectedIndexChanged
        Try
            Dim thisStereoTypedMDGInformation As StereotypedMDGInformation

            ' Without an entry for this element type, or without a matching tag, the selection
            ' list is left unchanged.
            If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(_FD.ElementType) Then
                thisStereoTypedMDGInformation = MDGInformation.currentMDGStereoTypedElementInformation(_FD.ElementType)
                For Each tI As TagItem In thisStereoTypedMDGInformation.TagItems
                    ' The first tag with an exactly equal name wins; the loop stops there.
                    If tI.tTagname = cbDataSourceTaggedValue.Text Then
                        tbComboBoxSelectionList.Text = tI.tValues
                        ' Marks the list as coming from the MDG rather than typed by the user.
                        cbSelectionList.Text = "Set by MDG"
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor -  cbTaggedValue_SelectedIndexChanged exception", ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Shows the label group box and fills it from `_Control`. For "eaformslabel" controls the
    ''' Mandatory flag stands for multiline, which sets the box size and the checkbox.
    ''' </summary>
    Private Sub frmEditControlLoad_Label()
        Try
            btSetControlBackImage.Visible = True  'modified 20100104

            btClearControlBackImage.Visible = True  'modified 20141115
            gbLabel.Enabled = True
            gbLabel.Visible = True
            ' Text is shown when it is non-empty, or when Value is "To remove"; otherwise Value is
            ' used, e.g. Text "" and Value "Name" shows "Name".
            tbLabelText.Text = If(_Control.Text <> "" Or _Control.Value = "To remove", _Control.Text, _Control.Value)
            tbControlName.ReadOnly = False
            gbLabel.Location = New System.Drawing.Point(437, 5) 'added 20120628
            ' The multiline option exists only for this control type; other label types keep the
            ' designer size and a hidden checkbox.
            If _Control.ControlType = "eaformslabel" Then
                ChkBoxMultiline.Visible = True
                ' Setting Checked here also fires ChkBoxMultiline_CheckedChanged, which writes the
                ' same value back to Mandatory and repeats these sizes.
                If _Control.Mandatory Then
                    gbLabel.Height = 380
                    tbLabelText.Height = 330
                    ChkBoxMultiline.Checked = True
                Else
                    gbLabel.Height = 85
                    tbLabelText.Height = 25
                    ChkBoxMultiline.Checked = False
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the label box size and the Mandatory flag in step with the multiline checkbox: 380/330
    ''' pixels high when on, 85/25 when off.
    ''' </summary>
    Private Sub ChkBoxMultiline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBoxMultiline.CheckedChanged
        Try
            If _Control.ControlType = "eaformslabel" Then
                If ChkBoxMultiline.Checked Then
                    gbLabel.Height = 380
                    tbLabelText.Height = 330
                    ' Mandatory is reused to persist the multiline choice for this control type.
                    _Control.Mandatory = True
                Else
                    gbLabel.Height = 85
                    tbLabelText.Height = 25
                    _Control.Mandatory = False
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
    ''' <summary>
    ''' Copies the label text, control name and multiline choice back to `_Control`.
    ''' </summary>
    Private Sub frmEditControlUpdate_Label()
        Try
            _Control.Text = tbLabelText.Text
            ' Value keeps at most the first 10 characters of the text, e.g. "Customer details"
            ' becomes "Customer d"; shorter text is kept whole.
            _Control.Value = Strings.Left(_Control.Text, 10)
            _Control.Name = tbControlName.Text
            ' Written for every label type, not only "eaformslabel", so other labels store the
            ' checkbox state too.
            _Control.Mandatory = ChkBoxMultiline.Checked
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the link label box, where Name holds the link text, Value the URL and DefaultValue an
    ''' optional argument. The argument list is built from element content sources and tagged
    ''' values.
    ''' </summary>
    Private Sub frmEditControlLoad_LinkLabel()
        Try
            btSetControlBackImage.Visible = True  'modified 20100104

            btClearControlBackImage.Visible = True  'modified 20141115
            gbLinkLabel.Location = New System.Drawing.Point(437, 5)
            gbLinkLabel.Enabled = True
            gbLinkLabel.Visible = True
            tbLinkLabelText.Text = _Control.Name
            tbLinkURL.Text = _Control.Value

            ' Element content sources are always used here, whatever `_FD.EAFormType` is.
            For Each item As String In EAItemDataSources.getContentSourcesForEAItem(EAFFormType.Element, _FD.ElementType)
                cbArgument.Items.Add(item)
            Next

            ' With no MDG or the core elements, tagged values come from the plain element type
            ' with a blank MDG; otherwise from the MDG stereotype within that MDG.
            If _FD.MDG = "" Or _FD.MDG = "EA Core Elements" Then
                For Each TV As String In TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.ElementType, "")
                    cbArgument.Items.Add("TV." & TV)
                Next
            Else
                For Each TV As String In TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.MDGStereotype, _FD.MDG)
                    cbArgument.Items.Add("TV." & TV)
                Next
            End If
            ' An empty DefaultValue is shown as the prompt item; frmEditControlUpdate_LinkLabel
            ' maps the prompt back to "".
            If _Control.DefaultValue = "" Then
                cbArgument.SelectedItem = "Optionally selected argument"
            Else
                cbArgument.SelectedItem = _Control.DefaultValue
            End If
            ' The control name cannot be edited for link labels; Name is taken from the link text
            ' instead.
            tbControlName.ReadOnly = True
            gbLinkLabel.Location = New System.Drawing.Point(437, 5)   'added 20120628
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the URL, link text and argument back. The argument prompt is stored as an empty
    ''' DefaultValue so the prompt text is never saved.
    ''' </summary>
    Private Sub frmEditControlUpdate_LinkLabel()
        Try
            _Control.Value = tbLinkURL.Text
            _Control.Name = tbLinkLabelText.Text
            If cbArgument.Text = "Optionally selected argument" Then
                _Control.DefaultValue = ""
            Else
                _Control.DefaultValue = cbArgument.Text
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
    ''' <summary>
    ''' Shows the list view box and the list view data items for this form and element type. For
    ''' "lvLinks" and "lvElements" it also fills lbListView and preselects the entries stored in
    ''' ComboListSource.
    ''' </summary>
    Private Sub frmEditControlLoad_ListView()
        Try
            gbListView.Enabled = True
            gbListView.Location = New Point(437, 5)   'added 20120628
            gbListView.Visible = True
            gbListView.Text = "Listview - element data item"
            gbTooltip.Visible = True
            ' Items are added then sorted, and the stored Value is selected afterwards so it
            ' matches an entry in the sorted list.
            For Each controlItem As String In Ref_ListView.getEAItemListViewContentSources(_FD.EAFormType, _FD.ElementType)
                cbListView.Items.Add(controlItem)
            Next
            cbListView.Sorted = True
            cbListView.SelectedItem = _Control.Value
            cbSaveOnChange.Visible = True
            cbSaveOnChange.Text = "Save and close on double click"
            ' For list views SaveOnChange is presented as "save and close on double click".
            cbSaveOnChange.Checked = _Control.SaveOnChange 'added 20110818
            cbSaveOnChange.Location = New Point(31, 55)   'added 20120628
            chkbAttributesEnabled.Location = New System.Drawing.Point(31, 23)  'added 20120628
            ChkDefaultScript.Location = New System.Drawing.Point(31, 86)       'added 20120628
            'added 20130115
            If _Control.Value = "lvLinks" Then
                ' Entries from ComboListSource, gathered so each connector stereotype below can be
                ' checked for membership.
                Dim ARLB As New ArrayList
                Dim cbLBIndex As Integer
                ' ComboListSource holds the selection saved by frmEditControlUpdate_ListView.
                For Each listviewItem As String In VelriNex.TypeConversions.convertCSV2Array(_Control.ComboListSource)
                    ARLB.Add(listviewItem)
                Next
                lbListView.Items.Clear()
                ' "<All>" is always first and unselected; the update routine never stores it.
                cbLBIndex = lbListView.Items.Add("<All>")
                lbListView.SetSelected(cbLBIndex, False)
                ' The stereotype prompt entry is skipped so it cannot be selected or saved.
                For Each r_stereotype As String In RelatedElementReference.getREConnectorStereotypes(_Repository, "")
                    If Not (r_stereotype = "Select from list of type stereotype") Then
                        cbLBIndex = lbListView.Items.Add(r_stereotype)
                        ' Only stereotypes that were saved before start selected, e.g. a saved
                        ' list holding "trace" preselects just "trace".
                        If ARLB.Contains(r_stereotype) Then
                            lbListView.SetSelected(cbLBIndex, True)
                        End If

                    End If

                Next
                lbListView.Sorted = True
                lbListView.Visible = True
                lbListView.Text = "Select connector stereotype"
                lbListViewSelectStereotypes.Text = "Select connector stereotype"
            End If
            ' Same pattern as for links, but the list holds element types instead of connector
            ' stereotypes.
            If _Control.Value = "lvElements" Then
                Dim ARLB As New ArrayList
                Dim cbLBIndex As Integer
                For Each listviewItem As String In VelriNex.TypeConversions.convertCSV2Array(_Control.ComboListSource)
                    ARLB.Add(listviewItem)
                Next
                lbListView.Items.Clear()
                cbLBIndex = lbListView.Items.Add("<All>")
                lbListView.SetSelected(cbLBIndex, False)
                ' The type prompt entry is dropped here too.
                For Each r_elementType As String In TypeLists.CreateElementTypesList(_Repository, "")
                    If Not (r_elementType = "Select from list of type stereotype") Then
                        cbLBIndex = lbListView.Items.Add(r_elementType)
                        If ARLB.Contains(r_elementType) Then
                            lbListView.SetSelected(cbLBIndex, True)
                        End If

                    End If

                Next
                lbListView.Sorted = True
                lbListView.Visible = True
                lbListView.Text = "Select element type"
                lbListViewSelectStereotypes.Text = "Select element type"

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the list box selection in ComboListSource and copies the name, data item and
    ''' double-click behaviour back to `_Control`.
    ''' </summary>
    Private Sub frmEditControlUpdate_ListView()
        Try
            Dim ARA As New ArrayList
            ' "<All>" is left out even when selected, so only real stereotypes or types are
            ' stored.
            For Each S_SelecteditemString As String In lbListView.SelectedItems
                If Not (S_SelecteditemString = "<All>") Then
                    ARA.Add(S_SelecteditemString)
                End If

            Next
            ' Sorting makes the stored string the same for the same selection, whatever order the
            ' items were selected in.
            ARA.Sort()
            _Control.ComboListSource = VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(ARA)
            _Control.Name = tbControlName.Text
            ' Name and Text both take the control name box.
            _Control.Text = tbControlName.Text
            _Control.Value = cbListView.Text
            _Control.SaveOnChange = cbSaveOnChange.Checked 'added 20110817
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the related element and connector type and stereotype choices back. A stereotype
    ''' combo still showing its prompt is stored as "".
    ''' </summary>
    Private Sub frmEditControlUpdate_RelatedElement()
        Try
            _Control.RelatedElementName = tbREName.Text
            _Control.RelatedElementType = cbRET.Text
            If cbREST.Text = "Select from list of type stereotype" Then
                _Control.RelatedElementStereotype = ""
            Else
                _Control.RelatedElementStereotype = cbREST.Text
            End If
            _Control.RelatedConnectorType = cbRCT.Text
            If cbRCST.Text = "Select from list of type stereotype" Then
                _Control.RelatedConnectorStereotype = ""
            Else
                _Control.RelatedConnectorStereotype = cbRCST.Text
            End If

            ' Name follows the related element name, so the definition is named after its target.
            _Control.Name = tbREName.Text  ' Modified 20091223 to populate name with name of related element
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the related element box and fills the element type, connector type and connector
    ''' stereotype lists. Then it restores the four stored values.
    ''' </summary>
    Private Sub frmEditControlLoad_RelatedElement()
        Try
            cbDataSourceTaggedValue.Visible = False
            gbRelatedElement.Enabled = True
            gbRelatedElement.Visible = True
            gbTooltip.Visible = True
            gbRelatedElement.Location = New System.Drawing.Point(437, 5)  'added 20120628
            tbREName.Text = _Control.RelatedElementName
            ' Each list is cleared first so reloading the box does not repeat entries.
            cbRET.Items.Clear()
            For Each rE As String In TypeLists.CreateElementTypesList(_Repository, "")
                cbRET.Items.Add(rE)
            Next
            cbRCT.Items.Clear()
            Dim RAryList As ArrayList = RelatedElementReference.getREConnectorTypes(_Repository, "")
            For Each relementConnector As String In RAryList
                cbRCT.Items.Add(relementConnector)
            Next
            cbRCST.Items.Clear()
            For Each rConnector As String In RelatedElementReference.getREConnectorStereotypes(_Repository, "")
                cbRCST.Items.Add(rConnector)
            Next
            ' Assigning cbRET.Text fires cbRET_TextChanged, which reloads cbREST with the
            ' stereotypes for this type; assigning cbRCT.Text reloads cbRCST the same way.
            ' The type lists are drop-down lists, so they are set once they hold their items.
            cbRET.Text = _Control.RelatedElementType
            ' Set after cbRET.Text because that assignment fires cbRET_TextChanged, which clears
            ' and refills cbREST.
            cbREST.Text = _Control.RelatedElementStereotype
            cbRCT.Text = _Control.RelatedConnectorType
            cbRCST.Text = _Control.RelatedConnectorStereotype
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refills the related element stereotype list with the stereotypes for the type now in cbRET.
    ''' </summary>
    Private Sub cbRET_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRET.TextChanged
        ' Dynamically updates Related element stereotype list on combobox text changing. Updated 20111122
        Try
            ' `_Control` is Nothing until a definition is loaded; changes before then are ignored.
            If _Control Is Nothing Then
                ' do nothing
            Else
                ' Also skipped while `_FD` is missing.
                If _FD Is Nothing Then
                    Exit Sub
                End If
                ' Clearing first keeps only stereotypes valid for the new type.
                cbREST.Items.Clear()
                For Each relementStereotype As String In RelatedElementReference.getREElementStereotypes(_Repository, cbRET.Text)
                    cbREST.Items.Add(relementStereotype)
                Next

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - Related element changed cbRET_TextChanged list exception", ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Refills the connector stereotype list with the stereotypes for the connector type now in
    ''' cbRCT.
    ''' </summary>
    Private Sub cbRCT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRCT.TextChanged
        Try
            ' Ignored until `_Control` is set; unlike cbRET_TextChanged, `_FD` is not checked.
            If Not (_Control Is Nothing) Then
                cbRCST.Items.Clear()
                For Each relementStereotype As String In RelatedElementReference.getREConnectorStereotypes(_Repository, cbRCT.Text)
                    cbRCST.Items.Add(relementStereotype)
                Next

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - Related connector changed update to stereotype list exception", ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Shows the data source box with the rich text content sources for element or connector forms.
    ''' When the stored value is a tagged value, it also shows and fills the tagged value combo.
    ''' </summary>
    Private Sub frmEditControlLoad_RichTextBox()
        Try
            gbDataSource.Enabled = True
            gbDataSource.Visible = True
            gbDataSource.Text = "Richtext - element data item"
            gbTooltip.Visible = True
            gbDataSource.Location = New Point(437, 5) 'added 20120628
            ' Only element and connector forms pick a source list; other form types keep whatever
            ' `_ContentSources` already holds.
            Select Case _FD.EAFormType
                Case EAFFormType.Element : _ContentSources = EAItemDataSources.getContentSourcesForElementForRTB(_FD.EAFormType)
                Case EAFFormType.Connector : _ContentSources = EAItemDataSources.getContentSourcesForConnectorForRTB(_FD.EAFormType)
            End Select

            For Each contentSource As String In _ContentSources
                cbDataSourceValue.Items.Add(contentSource)
            Next

            ' Selects the stored value when it is one of the content sources.
            cbDataSourceValue.SelectedItem = _Control.Value
            ' A stored tagged value is shown in display form in the tagged-value combo, and the
            ' data source combo shows the "Tagged value set" marker.
            If TaggedValueFunctions.isTaggedValue(_Control.Value) Then
                cbDataSourceTaggedValue.Visible = True
                lbTaggedValues.Visible = True

                SettingSupportFunctions.SetTaggedValues(cbDataSourceTaggedValue, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                cbDataSourceTaggedValue.Text = TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Value)
                cbDataSourceValue.Text = "Specify a tagged value"
                cbDataSourceValue.Text = "Tagged value set"
            End If
            ' Also reveals the tagged value fields when the data source text itself is a tagged
            ' value.
            If TaggedValueFunctions.isTaggedValue(cbDataSourceValue.Text) Then
                cbDataSourceTaggedValue.Visible = True
                lbTaggedValues.Visible = True
            End If
            gbDataSource.Location = New Point(437, 5)
            Appearance.Visible = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the chosen data source as both Name and Value, with Text from the control name.
    ''' Tagged value choices replace Name and Value as described below.
    ''' </summary>
    Private Sub frmEditControlUpdate_RichTextBox()
        Try
            _Control.Name = cbDataSourceValue.Text
            _Control.Value = cbDataSourceValue.Text
            _Control.Text = tbControlName.Text
            ' Both marker texts are handled, so a definition loaded as "Tagged value set" and
            ' saved unchanged keeps its tagged value.
            If cbDataSourceValue.Text = "Specify a tagged value" Or cbDataSourceValue.Text = "Tagged value set" Then
                ' Control value and name attributes hold tagged value qualified name, control text holds tagged value display name 
                _Control.Name = TaggedValueFunctions.FormatTaggedValueToStore(cbDataSourceTaggedValue.Text)
                _Control.Value = TaggedValueFunctions.FormatTaggedValueToStore(cbDataSourceTaggedValue.Text)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
