' Loads and saves the attribute and button sections of the control definition editor, working on
' the form's shared _Control definition. Load routines copy _Control's properties into checkboxes,
' text boxes and combo lists, and frmEditControlUpdate_Attributes writes the attribute widgets
' back. The selected button action sets the layout. szDefault first resets the button group box to
' a baseline, then one of the other sz helpers enlarges it and shows that action's fields: a
' script box, a form name list, a package GUID box or the parent and child stereotype lists. The
' colour and font text boxes open the standard dialogs on double click and copy the chosen colours
' into each other. Apart from the sz layout helpers, each routine catches its exceptions and
' passes them to VELVIVANLogForm instead of letting them reach the caller.
Imports EA
Imports PririLia
Imports VelriNex

Partial Friend Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the text-align combo for a control type string. Labels and buttons get
    ''' LblTextAlignStrings with "middlecenter" preselected. Combo boxes, rich text boxes and list
    ''' views get a single "Option not available" entry. Text boxes and every unlisted type get
    ''' DefTextAlignStrings with "Left".
    ''' </summary>
    Private Sub setTextAlignValues(ByVal pControlType)
        Try
            ' Clearing first stops repeated calls from stacking duplicate entries in the list.
            cbTextAlign.Items.Clear()
            Select Case pControlType
                Case Is = "eaformslabel", "eaformsbutton"
                    For Each textAlignString As String In LblTextAlignStrings
                        Me.cbTextAlign.Items.Add(textAlignString)
                    Next
                    cbTextAlign.Text = "middlecenter"
                Case Is = "eaformstextbox"
                    For Each textAlignString As String In DefTextAlignStrings
                        Me.cbTextAlign.Items.Add(textAlignString)
                    Next
                    cbTextAlign.Text = "Left"
                Case Is = "eaformscombobox", "eaformsrichtextbox", "eaformslistview"
                    cbTextAlign.Items.Add("Option not available")
                    cbTextAlign.Text = "Option not available"
                Case Else
                    For Each textAlignString As String In DefTextAlignStrings
                        Me.cbTextAlign.Items.Add(textAlignString)
                    Next
                    cbTextAlign.Text = "Left"
            End Select

        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - set text align values exception", ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Opens a colour dialog seeded with the current back colour. On OK the colour goes to the
    ''' BackColor of both boxes, so each one previews the combined back and fore colours. The colour
    ''' name is then written to the text, which raises tbBackColor_TextChanged.
    ''' </summary>
    Private Sub tbBackColor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbBackColor.DoubleClick
        Try
            Dim colorDlg As ColorDialog = New ColorDialog
            colorDlg.Color = tbBackColor.BackColor
            If colorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbBackColor.BackColor = colorDlg.Color
                tbForeColor.BackColor = colorDlg.Color
                tbBackColor.Text = colorDlg.Color.Name
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - back colour double click exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Typed text changes the preview only when IfLooksLikeColor accepts it. Partial input while
    ''' typing leaves the last accepted colour in place.
    ''' </summary>
    Private Sub tbBackColor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbBackColor.TextChanged
        Try
            Dim inputText As String = tbBackColor.Text
            If ColourConversions.IfLooksLikeColor(inputText) Then
                tbBackColor.BackColor = ColourConversions.setControlColor(inputText)
                tbForeColor.BackColor = ColourConversions.setControlColor(inputText)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors the back colour handler for ForeColor. Both text boxes take the typed foreground, so
    ''' the pair always previews the same combination.
    ''' </summary>
    Private Sub tbForeColor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbForeColor.TextChanged
        Try
            Dim inputText As String = tbForeColor.Text
            If ColourConversions.IfLooksLikeColor(inputText) Then
                tbBackColor.ForeColor = ColourConversions.setControlColor(inputText)
                tbForeColor.ForeColor = ColourConversions.setControlColor(inputText)
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the dialog from the preview ForeColor rather than from the text, so it starts from the
    ''' last accepted colour even when the text is incomplete.
    ''' </summary>
    Private Sub tbForeColor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbForeColor.DoubleClick
        Try
            Dim colorDlg As ColorDialog = New ColorDialog
            colorDlg.Color = tbForeColor.ForeColor
            If colorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbForeColor.ForeColor = colorDlg.Color
                tbBackColor.ForeColor = colorDlg.Color
                tbForeColor.Text = colorDlg.Color.Name
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor - forecolor double click exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a double click of tbFont. The dialog starts from _Control.Font. On OK the box is
    ''' drawn in the chosen font, its text becomes a summary such as "Arial, 9 pts, Bold", and the
    ''' tooltip adds the double-click hint to that summary.
    ''' </summary>
    Private Sub tbFont_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFont.DoubleClick
        Try
            Dim fontDlg As FontDialog = New FontDialog
            fontDlg.Font = _Control.Font
            If fontDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                tbFont.Font = fontDlg.Font
                Dim sFont As String = fontDlg.Font.Name & ", " & fontDlg.Font.Size & " pts, " & fontDlg.Font.Style.ToString
                tbFont.Text = sFont
                sFont = sFont & " - Double click to edit"
                ToolTip1.SetToolTip(Me.tbFont, sFont)
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("Control Definition Editor -  font double click exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Copies _Control's attribute values into the attribute widgets, then hides the widgets that
    ''' do not apply to its control type. TabOrder and Anchor reach the text boxes through implicit
    ''' conversion to string.
    ''' </summary>
    Private Sub frmEditControlLoad_ControlAttributes()
        Try
            chkbAttributesEnabled.Checked = _Control.Enabled
            chkbAttributesAutosize.Checked = _Control.Autosize
            chkbAttributesAllowDrop.Checked = _Control.AllowDrop
            chkbAttributesReadOnly.Checked = _Control.isReadOnly
            chkbAttributesMandatory.Checked = _Control.Mandatory
            tbAttributesTabOrder.Text = _Control.TabOrder
            tbAttributesAnchor.Text = _Control.Anchor
            ChkDefaultScript.Checked = _Control.IncludeDefaultScript
            Me.setAttributeVisibility(_Control)
        Catch ex As Exception

            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try
    End Sub

    ''' <summary>
    ''' Starts from a baseline that shows only Enabled, tab order and anchor. Each control type case
    ''' then turns on the extra checkboxes it supports. Buttons, list views, data grids and unlisted
    ''' types keep the baseline, and AllowDrop stays hidden for every type.
    ''' </summary>
    Public Sub setAttributeVisibility(ByVal pControl As ControlDefinition)
        Try
            chkbAttributesEnabled.Visible = True
            chkbAttributesAutosize.Visible = False
            chkbAttributesAllowDrop.Visible = False
            chkbAttributesReadOnly.Visible = False
            chkbAttributesMandatory.Visible = False
            lbTabOrder.Visible = True
            Me.tbAttributesTabOrder.Visible = True
            lbAnchor.Visible = True
            tbAttributesAnchor.Visible = True
            Select Case _Control.ControlType
                Case Is = "eaformslabel"
                    chkbAttributesAutosize.Visible = True
                Case Is = "eaformslinklabel"
                    chkbAttributesAutosize.Visible = True
                Case Is = "eaformscheckbox"
                    chkbAttributesAutosize.Visible = True
                Case Is = "eaformsbutton"
                Case Is = "eaformstextbox"
                    chkbAttributesAutosize.Visible = True
                    chkbAttributesReadOnly.Visible = True
                    chkbAttributesMandatory.Visible = True
                Case Is = "eaformsrichtextbox"
                    chkbAttributesReadOnly.Visible = True
                    chkbAttributesMandatory.Visible = True

                Case Is = "eaformscombobox"
                    chkbAttributesAutosize.Visible = True
                    chkbAttributesMandatory.Visible = True
                Case Is = "eaformslistview", "eaformsdatagrid"
                Case Is = "eaformsrelatedelement"
                    chkbAttributesMandatory.Visible = True
            End Select
        Catch ex As Exception

            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try
    End Sub
    ''' <summary>
    ''' Writes the attribute widgets back into _Control. Hidden checkboxes are written too, so a
    ''' hidden option keeps whatever checked state was loaded into it.
    ''' </summary>
    Private Sub frmEditControlUpdate_Attributes()
        Try
            _Control.Anchor = tbAttributesAnchor.Text
            _Control.IncludeDefaultScript = ChkDefaultScript.Checked
            _Control.Enabled = chkbAttributesEnabled.Checked
            _Control.Autosize = chkbAttributesAutosize.Checked
            _Control.AllowDrop = chkbAttributesAllowDrop.Checked
            _Control.isReadOnly = chkbAttributesReadOnly.Checked
            _Control.Mandatory = chkbAttributesMandatory.Checked
            ' If the tab order text is empty or not a number, CInt throws and the catch reports
            ' it; the fields above are already written.
            _Control.TabOrder = CInt(tbAttributesTabOrder.Text)

        Catch ex As Exception

            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try
    End Sub

    ''' <summary>
    ''' Fills the button section from _Control. szDefault resets the layout, then each action block
    ''' that matches _Control.Value adds its own fields on top. The action list comes from
    ''' Ref_Buttons for the form's EAFormType and ElementType.
    ''' </summary>
    Private Sub frmEditControlLoad_Button()
        Try
            szDefault()
            If Not _Control.BackImage Is Nothing Then
                ' The back image file text comes from the image's Tag.
                tbBackImageFile.Text = CStr(_Control.BackImage.Tag)
            End If
            tbButtonText.Text = _Control.Text
            chkbAttributesAutosize.Checked = _Control.Autosize

            For Each Actiontext As String In Ref_Buttons.getEAItemButtonActionList(_FD.EAFormType, _FD.ElementType)
                cbButtonAction.Items.Add(Actiontext)
            Next

            cbButtonAction.Text = _Control.Value
            ' A button without a Name shows its action text as its name, so a nameless "Run
            ' script" button shows "Run script".
            tbButtonName.Text = If(_Control.Name = "", _Control.Value, _Control.Name)

            ' Both stereotype lists are emptied here so that only the relative package block below
            ' refills them.
            cbChild.Items.Clear()
            cbParent.Items.Clear()

            ' Script actions keep their script in DefaultValue, which szScript loads into
            ' tbScript. The default script checkbox moves up to y 50, under the button name row.
            If _Control.Value = "Save and run script" Or _Control.Value = "Run script and conditionally Save" Or _Control.Value = "Run script" Then
                szScript()
                Me.ChkDefaultScript.Visible = True
                Me.ChkDefaultScript.Location = New Point(19, 50)
            End If

            If _Control.Value = "Next Package" Or _Control.Value = "Save and Next Package" Then
                szNextPackage()
                ' For fixed package actions, DefaultValue holds the package GUID.
                Me.tbDefaultValue.Text = _Control.DefaultValue
            End If
            ' For form actions, NextPlace holds the form name. _FormNames may be Nothing, which
            ' leaves only the placeholder in the list.
            If _Control.Value = "Next Form" Or _Control.Value = "Conditional next form" Then
                szNextForm()
                cbFormNames.Items.Clear()
                cbFormNames.Items.Add("Select form name")
                'IF THERE ARE NO VALUES IN THE DATABASE TABLE THEN formNames wont be set
                If _FormNames Is Nothing Then
                    Debug.Write("No form names")
                Else
                    For Each pFormName As String In _FormNames
                        Me.cbFormNames.Items.Add(pFormName)
                    Next
                End If

                If _Control.NextPlace = "" Or _Control.NextPlace = "Select form name" Then
                    cbFormNames.SelectedItem = "Select form name"
                Else
                    cbFormNames.SelectedItem = _Control.NextPlace
                End If
            End If
            ' "Conditional next form" has already passed through the Next Form block above. So it
            ' shows the form name list, and szConditionalNextForm then adds the script box holding
            ' DefaultValue.
            If _Control.Value = "Conditional next form" Then
                szConditionalNextForm()
                Me.tbScript.Text = _Control.DefaultValue
                Me.ChkDefaultScript.Visible = True
                Me.ChkDefaultScript.Location = New Point(19, 50)
            End If


            'setparent and child control values for Next package relative
            If _Control.Value = "Next Package (relative)" Or _Control.Value = "Save and Next Package (relative)" Then
                ' For relative package actions, DefaultValue holds the parent stereotype and
                ' NextPlace holds the child. Both are also copied into parentSelectedItem and
                ' childSelectedItem, which the action handler writes back later.
                szRelativePackage()
                'get list of parents and children stereotypes from the element context
                For Each item As String In ElementContent.CreateElementStereotypeList(_Repository, _FD.ElementType)
                    Me.cbChild.Items.Add(item)
                    Me.cbParent.Items.Add(item)
                Next
                ' Setting Sorted after the items are added still sorts the items already in the
                ' list.
                cbChild.Sorted = True
                cbParent.Sorted = True
                cbParent.SelectedItem = _Control.DefaultValue
                cbChild.SelectedItem = _Control.NextPlace
                childSelectedItem = _Control.NextPlace
                parentSelectedItem = _Control.DefaultValue
            End If
        Catch ex As Exception

            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try
    End Sub
    ''' <summary>
    ''' A height of 400 fits both the form name list at y 103 and the script box starting at y 130.
    ''' </summary>
    Private Sub szConditionalNextForm()
        gbButton.Height = 400
        tbScript.Visible = True
        tbScript.Location = New Point(19, 130)
    End Sub
    ''' <summary>
    ''' The script box starts at y 105 and is 265 high, so it ends at y 370, inside the 380-high
    ''' group box. The default value box is hidden because the script takes its place.
    ''' </summary>
    Private Sub szScript()
        gbButton.Height = 380
        tbScript.Visible = True
        tbScript.Text = _Control.DefaultValue
        tbDefaultValue.Visible = False
        lbButtonName.Location = New Point(19, 46)
        tbButtonName.Location = New Point(105, 43)
        tbScript.Location = New Point(22, 105)
        tbScript.Height = 265
    End Sub
    ''' <summary>
    ''' Puts the package GUID box on the row at y 103, below the name and text rows at y 43 and y
    ''' 73, and raises the group box to 150.
    ''' </summary>
    Private Sub szNextPackage()
        lbDefaultValue.Visible = True
        lbDefaultValue.Text = "Package GUID"
        gbButton.Height = 150
        tbDefaultValue.Text = _Control.DefaultValue
        tbDefaultValue.Visible = True
        lbDefaultValue.Visible = True
        lbDefaultValue.Location = New Point(19, 106)
        tbDefaultValue.Location = New Point(105, 103)
    End Sub
    ''' <summary>
    ''' Places the two stereotype combos on rows at y 103 and y 133, 30 apart like the name and text
    ''' rows, inside a group box 170 high.
    ''' </summary>
    Private Sub szRelativePackage()
        gbButton.Height = 170
        lbChild.Visible = True
        lbParent.Visible = True
        cbParent.Visible = True
        cbChild.Visible = True
        lbParent.Location = New Point(19, 106)
        cbParent.Location = New Point(118, 103)
        lbChild.Location = New Point(19, 136)
        cbChild.Location = New Point(118, 133)
    End Sub

    ''' <summary>
    ''' Sets the baseline layout that every button action starts from. It hides each optional field
    ''' (script, default value, form names, parent and child lists, border style) and sets the
    ''' window size and the group box position. The other sz helpers only turn fields on, so calling
    ''' this first is what hides the fields a previous action showed.
    ''' </summary>
    Private Sub szDefault()
        Me.Size = New Size(850, 1100)
        btSetControlBackImage.Visible = True
        btClearControlBackImage.Visible = True
        cbBorderStyle.Visible = False
        cbButtonAction.Visible = True
        cbButtonAction.Location = New Point(105, 15)
        cbChild.Visible = False
        cbFormNames.Visible = False
        cbParent.Visible = False

        gbButton.Enabled = True
        gbButton.Height = 100
        gbButton.Location = New Point(337, 5)
        gbButton.Visible = True

        gbButton.Width = 470
        gbTooltip.Visible = True
        lbBorderStyle.Visible = False

        lbBtnAction.Location = New Point(19, 18)
        lbButtonName.Location = New Point(19, 46)
        lbButtonName.Visible = True

        lbButtonText.Location = New Point(19, 76)
        lbButtonText.Visible = True

        lbChild.Visible = False
        lbDefaultValue.Visible = False
        lbParent.Visible = False

        tbButtonName.Location = New Point(105, 43)
        tbButtonName.Visible = True

        tbButtonText.Location = New Point(105, 73)
        tbButtonText.Visible = True

        tbDefaultValue.Visible = False

        tbScript.Visible = False

        ChkDefaultScript.Location = New Point(19, 88)
        chkbAttributesAutosize.Visible = True

    End Sub

    ''' <summary>
    ''' Gives the form name list the default value label's row at y 103 and relabels that label
    ''' "Form name".
    ''' </summary>
    Private Sub szNextForm()
        gbButton.Height = 110
        cbFormNames.Visible = True
        lbDefaultValue.Visible = True
        lbDefaultValue.Text = "Form name"
        cbFormNames.Location = New Point(105, 103)
        lbDefaultValue.Location = New Point(19, 106)

    End Sub

    ''' <summary>
    ''' Reacts when the user picks an action. The loading flag stops it while the load routines fill
    ''' the combo. After szDefault resets the layout, the action text is stored in _Control.Value
    ''' and copied into the button name, and then one branch shows that action's fields.
    ''' </summary>
    Private Sub cbButtonAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbButtonAction.SelectedIndexChanged
        Try
            If loading Then
                Exit Sub
            End If


            If cbButtonAction.Text = "" Then
                Exit Sub
            End If

            'this should be not this string "" and forminfo items contains this string
            If Ref_Buttons.ButtonActionTexts.Contains(cbButtonAction.Text) Then
                cbButtonAction.Text = "Select action from list"
                tbButtonName.Text = ""
                Exit Sub
            End If

            szDefault()

            _Control.Value = cbButtonAction.Text
            tbButtonName.Text = cbButtonAction.Text

            ' With no selection, SelectedItem is Nothing, which compares equal to an empty string
            ' here. So an empty combo does not overwrite the remembered parent or child choice.
            If cbParent.SelectedItem <> "" Then
                parentSelectedItem = cbParent.SelectedItem
            End If
            If cbChild.SelectedItem <> "" Then
                childSelectedItem = cbChild.SelectedItem
            End If
            ' Each branch calls its layout helper after szDefault, so the helper's sizes and
            ' positions override the baseline.
            If cbButtonAction.Text = "Save and run script" Or cbButtonAction.Text = "Run script and conditionally Save" Or cbButtonAction.Text = "Run script" Then
                szScript()
                Me.ChkDefaultScript.Visible = True
            ElseIf cbButtonAction.Text = "Next Form" Or cbButtonAction.Text = "Conditional next form" Then
                szNextForm()
                cbFormNames.Items.Clear()
                cbFormNames.Items.Add("Select form name")
                If _FormNames IsNot Nothing Then
                    For Each pFormName As String In _FormNames
                        Me.cbFormNames.Items.Add(pFormName)
                    Next
                End If
                ' A NextPlace that is empty or still the placeholder selects the placeholder
                ' entry; any other value selects the matching form name.
                If _Control.NextPlace = "" Or _Control.NextPlace = "Select form name" Then
                    cbFormNames.SelectedItem = "Select form name"
                Else
                    cbFormNames.SelectedItem = _Control.NextPlace
                End If
                If cbButtonAction.Text = "Conditional next form" Then
                    gbButton.Height = 400
                    tbScript.Visible = True
                    tbScript.Text = _Control.DefaultValue
                    Me.ChkDefaultScript.Visible = True
                    Me.ChkDefaultScript.Location = New Point(19, 50)
                End If
            ElseIf cbButtonAction.Text = "Next Package" Or cbButtonAction.Text = "Save and Next Package" Then
                szNextPackage()
                ' The button name takes the package name only when DefaultValue is a GUID valid
                ' in this model. Otherwise it is blank.
                tbButtonName.Text = If(ItemChecks.isValidElementGUIDForThisModel(_Repository, _Control.DefaultValue), _Repository.GetPackageByGuid(_Control.DefaultValue).Name, "")
            ElseIf _Control.Value = "Next Package (relative)" Or _Control.Value = "Save and Next Package (relative)" Then

                ' This branch tests _Control.Value, which was set to the combo text above, so it
                ' matches on the same text as the other branches.
                szRelativePackage()

                'setparent and child control values 
                cbChild.Items.Clear()
                cbParent.Items.Clear()
                'get list of parents and children stereotypes from the element context
                For Each item As String In ElementContent.CreateElementStereotypeList(_Repository, _FD.ElementType)
                    Me.cbChild.Items.Add(item)
                    Me.cbParent.Items.Add(item)
                Next
                ' The refilled lists have no selection. The remembered choices go straight into
                ' DefaultValue and NextPlace, so the definition keeps its parent and child
                ' stereotypes.
                _Control.DefaultValue = parentSelectedItem
                _Control.NextPlace = childSelectedItem
            Else
            End If

            ' The Next Form branch has already shown the script box for this action.
            ' szConditionalNextForm then moves it to y 130, below the form name list.
            If _Control.Value = "Conditional next form" Then
                szConditionalNextForm()
                Me.tbScript.Text = _Control.DefaultValue
                Me.ChkDefaultScript.Visible = True
                Me.ChkDefaultScript.Location = New Point(19, 50)
            End If

        Catch ex As Exception

            VELVIVANLogForm.reportAppError(ex.ToString, "")

        End Try

    End Sub

End Class
