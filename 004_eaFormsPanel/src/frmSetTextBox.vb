Imports eaFormsLibrary.EAItemDataSources
Imports eaFormsLibrary

Friend Class frmSetTextBox
   Private _Control As ControlDefinition = Nothing
   Private _Title As String = ""
   Private _Repository As EA.Repository = Nothing
   Private _FD As FormDefinition

   ''' <summary>
   ''' The dialog writes the user's choice into pControl's fields instead of returning a value, and
   ''' reads the form type, element type, MDG and stereotype from pFormDefinition.
   ''' </summary>
   Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition, Optional ByVal pTitle As String = "")

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      _Control = pControl
      _Title = pTitle
      _Repository = pRepository
      _FD = pFormDefinition
   End Sub

   Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub

    ' what choices for what data the text box can display?
    ' the list is based on the type of EA item being modelled
    ' - we really want the same list as in the Dictionary dialog.
    Dim ContentSources As ArrayList = New ArrayList

   ''' <summary>
   ''' Offers only the content sources for this form and element type, then shows the control's
   ''' current value if it has one.
   ''' </summary>
   Private Sub frmAddTextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         ' what choices for what data the text box can display?
         ' the list is based on the type of EA item being modelled
         ' - we really want the same list as in the Dictionary dialog.
         ContentSources = getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)
         ' populate the ComboBox with the ContentSources array elements
         For Each ContentSource As String In ContentSources
            Me.cbTextBoxContents.Items.Add(ContentSource)
         Next
         ' fix up the ComboBox settings if this is an existing data item, not a new one
         If _Control.Value <> "" Then
            ' when the data item is a Tagged Value, we have to extract the TV name from the data item
            ' and put the parts of the data item in the correct combo boxes
            If VelriNex.TaggedValueFunctions.isTaggedValue(_Control.Value) Then
               ' Tagged values are stored in one format and edited in a display format, so the
               ' name goes into the second combo box.
               cbTextBoxContents.Text = "Specify a tagged value"
               cbTaggedValueName.Text = VelriNex.TaggedValueFunctions.FormatTaggedValueToDisplay(_Control.Value)
            Else
               ' A stored value that is not in ContentSources is still shown, but Save will reject
               ' it until another item is chosen.
               cbTextBoxContents.Text = _Control.Value
            End If
         Else
            cbTextBoxContents.Text = "Select contents from drop down"
         End If
         chkMandatory.Checked = _Control.Mandatory

         ' An empty title keeps the designer caption "Add a Text Box".
         If _Title <> "" Then
            Me.Text = _Title
         End If

      Catch ex As Exception
         PririLia.VELVIVANLogForm.reportException("Add Text box Load exception ", ex.ToString)
      End Try

   End Sub

   Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

      Try

         ' Alignment is set before validation, so it is applied even when Save is refused.
         _Control.TextAlign = "Left"
         ' Text typed into the combo box is accepted only if it matches an entry from
         ' getContentSourcesForEAItem.
         If Not (ContentSources.Contains(cbTextBoxContents.Text)) Then
            MsgBox("Please select a valid item or Cancel")
            Exit Sub
         End If
         ' have we selected the dataitem to have several options - specify a TV
         If cbTextBoxContents.Text = "Select contents from drop down" Then
            MsgBox("Please select a valid item, specify a tagged value or Cancel")
            Exit Sub
         ElseIf cbTextBoxContents.Text = "Specify a tagged value" Then
            ' we have selected a TV from a drop down list
            ' but we have two options - base name or stereotyped to be displayed
            ' set the name to the TV more the number
            ' set the data item value to a format TV with + and not :
            _Control.Name = VelriNex.TaggedValueFunctions.FormatTaggedValueToStore(Me.cbTaggedValueName.Text)
            ' Name and Value both get the stored form of the tagged value name.
            _Control.Value = VelriNex.TaggedValueFunctions.FormatTaggedValueToStore(Me.cbTaggedValueName.Text)
            _Control.Mandatory = chkMandatory.Checked

         ElseIf cbTextBoxContents.Text = "Linked package status" And _FD.EAFormType = EAFFormType.eaFormConnector Then

            ' special purpose code for Connector linked package
            Dim theElementID As Integer = _Repository.InvokeConstructPicker("IncludedTypes=Package")
            If theElementID = 0 Then
               Exit Sub
            End If

            _Control.Value = "Linked package status"
            ' The picker returns an element ID. The package's name becomes the control name and
            ' its GUID goes into DefaultValue.
            Dim theElement As EA.Element = _Repository.GetElementByID(theElementID)

            _Control.Name = theElement.Name
            _Control.DefaultValue = theElement.ElementGUID
            _Control.isReadOnly = True

         Else
            ' we have selected a base TV name or
            ' we have selected a database field OR
            ' we have selected Other
            If chkMandatory.Checked = True Then
               ' Mandatory follows the check box, so unticking the box clears an existing flag.
               _Control.Mandatory = True
            Else
               _Control.Mandatory = False
            End If
            ' the name of the Text Box Control = the EA database field
            ' or the name of a TaggedValue (hopefully - can't be sure)
            _Control.Name = cbTextBoxContents.Text
            ' TV:ot_x is the Tagged Value format to specify any type of TV
            _Control.Value = cbTextBoxContents.Text
         End If
         Me.DialogResult = Windows.Forms.DialogResult.OK
         Me.Close()
      Catch ex As Exception
         ' Any exception while saving closes the dialog with No, so the caller sees neither OK nor
         ' Cancel.
         PririLia.VELVIVANLogForm.reportException("Add Text Box save exception ", ex.ToString)
         Me.DialogResult = Windows.Forms.DialogResult.No
      End Try
      Me.Close()
   End Sub

   Private Sub llTextBoxInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTextBoxInformation.LinkClicked
      Try
         VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1690)
      Catch ex As Exception
         PririLia.VELVIVANLogForm.reportException("Add Text Box help link exception ", ex.ToString)
      End Try
   End Sub

    Private Sub cbTextBoxContents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTextBoxContents.SelectedIndexChanged
        Try
            ' if the user selectes the TV option, then try to populate 
            ' the TV dropdown with likely candidates for that option
            If cbTextBoxContents.Text = "Specify a tagged value" Then
                ' The candidate list depends on the form's MDG and stereotype, so it is rebuilt
                ' each time this option is chosen.
                SettingSupportFunctions.SetTaggedValues(cbTaggedValueName, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Add Text Box tagged value requested exception ", ex.ToString)
        End Try
    End Sub
End Class
