' Edits one control definition in a dialog. The TextBox routines load the stored data source into
' the data-source group and write the choices back. The Update button checks the entered bounds
' against the form, copies the shared fields and hands off to a per-type update routine. It then
' puts the edited definition back into the form's control list and closes. Every routine reads and
' writes the shared _Control, with _FD giving the form's type and size and _FormControls the list
' of controls.
Imports VelriNex
Imports PririLia

Partial Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

#Region "TextBox"
    ''' <summary>
    ''' Fills the data-source combo with the sources allowed for the form and element type. It then
    ''' shows extra fields based on the stored value: a tagged-value picker, or read-only target
    ''' fields for a linked package.
    ''' </summary>
    Private Sub frmEditControlLoad_TextBox()
        Try

            ContentSources = EAItemDataSources.getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)
            gbDataSource.Enabled = True
            gbDataSource.Visible = True
            gbDataSource.Text = "Text - element data item"
            gbTooltip.Visible = True
            gbDataSource.Height = 97

            For Each std As String In ContentSources
                cbDataSourceValue.Items.Add(std)
            Next

            cbDataSourceValue.SelectedItem = _Control.Value
            ' A stored tagged value appears in display form in its own box. The main combo shows
            ' the placeholder Tagged value set, which the update routine recognises and converts
            ' back with FormatTaggedValueToStore.
            If isTaggedValue(_Control.Value) = True Then
                cbDataSourceTaggedValue.Visible = True
                lbTaggedValues.Visible = True
                cbDataSourceTaggedValue.Text = FormatTaggedValueToDisplay(_Control.Value)
                cbDataSourceValue.Text = "Tagged value set"
            End If
            ' Also shows the picker when the combo's current text, rather than the stored value,
            ' passes isTaggedValue.
            If isTaggedValue(cbDataSourceValue.Text) = True Then
                cbDataSourceTaggedValue.Visible = True
                lbTaggedValues.Visible = True
            End If
            ' For a linked package the definition reuses DefaultValue for the related GUID and
            ' Name for the target name. The group grows from 97 to 150 to make room for these
            ' read-only fields.
            If _Control.Value = "Linked package status" Then
                cbDataSourceTaggedValue.Visible = False
                gbDataSource.Height = 150
                lbTarget.Visible = True
                tbRelatedGUID.Visible = True
                tbRelatedGUID.ReadOnly = True
                tbRelatedGUID.Text = _Control.DefaultValue
                lbTargetName.Visible = True
                tbTargetName.Visible = True
                tbTargetName.Text = _Control.Name
            End If
            tbControlName.Text = _Control.Text
            gbDataSource.Location = New System.Drawing.Point(437, 5)

        Catch ex As Exception
            ' The exception is logged and swallowed, so controls set before the failure keep their
            ' new state.
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub frmEditControlUpdate_TextBox()
        Try
            ' Name and Value both take the chosen source. The two cases below overwrite them, so
            ' the plain combo text is stored only for ordinary sources.
            _Control.Name = cbDataSourceValue.Text
            _Control.Value = cbDataSourceValue.Text
            If cbDataSourceValue.Text = "Specify a tagged value" Or cbDataSourceValue.Text = "Tagged value set" Then
                _Control.Name = FormatTaggedValueToStore(cbDataSourceTaggedValue.Text)
                _Control.Value = FormatTaggedValueToStore(cbDataSourceTaggedValue.Text)
            End If
            ' Value keeps the text Linked package status, which is what the load routine tests to
            ' show the target fields again.
            If cbDataSourceValue.Text = "Linked package status" Then
                _Control.Name = tbTargetName.Text
                _Control.DefaultValue = tbRelatedGUID.Text
            End If

            _Control.Text = tbControlName.Text

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

#End Region

    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            'give control a Z order and set form scroll bar max values if necessary
            Dim Left, Right As Integer
            Dim Top, Bottom As Integer
            Dim Ftop, FBottom, FLeft, FRight As Integer
            Dim ErrorMsg As String
            Dim temp As Integer

            ' The text boxes are converted to numbers here. A non-numeric entry throws, the
            ' exception is logged, and the dialog stays open for correction.
            Left = tbX.Text
            ' Right and Bottom are the far edges, e.g. X 10 and width 50 give Right 60.
            Right = Left + tbWidth.Text
            Top = tbY.Text
            Bottom = Top + tbHeight.Text

            FTop = 0
            FRight = _FD.Width
            FLeft = 0
            FBottom = _Fd.height

            ErrorMsg = ""
            temp = 0

            ' A negative width or height is handled by swapping the edges: X 100 with width -30
            ' gives Right 70, so Left becomes 70 and Right 100.
            If Left > Right Then
                temp = Left
                Left = Right
                Right = temp
            End If
            If Top > Bottom Then
                temp = Top
                Top = Bottom
                Bottom = temp
            End If

            ' The left edge is tested against zero, the same value as FLeft.
            If Left < FTop Then
                ErrorMsg = ErrorMsg & "* X coordinate outside of form" & vbCrLf
            End If
            ' E.g. X 300 and width 150 on a form 400 wide give Right 450, which adds this line to
            ' the message.
            If Right > FRight Then
                ErrorMsg = ErrorMsg & "* Width of control puts outside of form" & vbCrLf
            End If
            If Top < FTop Then
                ErrorMsg = ErrorMsg & "* Y coordinate outside of form" & vbCrLf
            End If
            If Bottom > FBottom Then
                ErrorMsg = ErrorMsg & "* Height of control puts outside of form" & vbCrLf
            End If

            If ErrorMsg <> "" Then
                ErrorMsg = "Control is not fully within form boundaries: " & vbCrLf & vbCrLf & _
                            ErrorMsg & vbCrLf & _
                            "To correct press YES or To leave press NO " & vbCrLf
                ' Yes returns before anything is written to _Control and leaves the dialog open.
                ' No goes on and saves the control even though it lies partly outside the form.
                If MsgBox(ErrorMsg, MsgBoxStyle.YesNo, "!!!! Control does not fit within Form Boundaries !!!! ") = MsgBoxResult.Yes Then
                    'leave form unchanged to allow user to correct position
                    Exit Sub
                End If
            End If

            _Control.Name = tbControlName.Text

            frmEditControlUpdate_Apperance()
            frmEditControlUpdate_Attributes()
            ' Value is set from the data-source combo for every type. The button and text box
            ' branches below overwrite it, so the per-type routines must run after this line.
            _Control.Value = cbDataSourceValue.Text


            ' Types not listed here keep only the shared fields set above.
            Select Case _Control.ControlType
                Case "eaformsdatagrid" 'tabular control based on repreesntative focus area
                    _Control.isReadOnly = chkbAttributesReadOnly.Checked
                    _Control.SaveOnChange = cbSaveOnChange.Checked
                Case "eaformslistview" 'List of elements based on representative focus area
                    frmEditControlUpdate_ListView()
                Case "eaformslabel" 'A label text to form
                    frmEditControlUpdate_Label()
                Case "eaformslinklabel" 'Label with link to element
                    frmEditControlUpdate_LinkLabel()
                Case "eaformsbutton"
                    _Control.Value = cbButtonAction.Text
                    frmEditControlUpdate_Button()
                Case "eaformscheckbox" 'check box
                    frmEditControlUpdate_CheckBox()
                Case "eaformscombobox" 'combo box
                    frmEditControlUpdate_ComboBox()
                Case "eaformsrichtextbox" 'Rich text box
                    frmEditControlUpdate_RichTextBox()
                Case "eaformstextbox" 'Textbox
                    ' Overwrites the Name just set from tbControlName with the data source, and
                    ' stores tbControlName in Text instead.
                    frmEditControlUpdate_TextBox()
                Case "eaformsrelatedelement"
                    frmEditControlUpdate_RelatedElement()
            End Select

            'add tooltip
            _Control.ToolTip = rtbToolTip.Text


            ' Finds the definition with the same ControlID, removes the entry at _Control's own
            ' index and reinserts _Control there, so the list order is kept. Exit For stops the
            ' loop before the changed list is enumerated again.
            For Each cont As ControlDefinition In _FormControls
                If cont.ControlID = _Control.ControlID Then
                    Dim index As Integer
                    index = _FormControls.IndexOf(_Control)
                    _FormControls.RemoveAt(index)
                    _FormControls.Insert(index, _Control)
                    Exit For
                End If
            Next

            Me.Close()

        Catch ex As Exception
            ' Unlike the TextBox routines, this log call passes a fixed caption first and the
            ' exception text second.
            VELVIVANLogForm.reportException("Control Definition Editor - control profile update exception", ex.ToString)
            Exit Sub
        End Try
        ' Reached only without an exception. After one, the Exit Sub above keeps the dialog open
        ' so the user can correct the entries.
        Me.Close()
    End Sub
End Class
