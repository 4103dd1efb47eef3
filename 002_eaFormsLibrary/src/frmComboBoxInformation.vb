Imports EA
Imports PririLia

''' ===================================================================
''' Form to administer combo boxes in the data grid
''' ===================================================================
Class frmComboBoxInformation
    Private _Repository As EA.Repository = Nothing
    Dim myDataSource As String = ""
    Friend DefaultValue As String = ""
    Friend ListOfValues As String = ""
    Public Property ComboBoxListValues
    Public Property ComboBoxDefaultvalue
    Private _FD As FormDefinition


    Dim _reflist As ArrayList
    Private _csv As String = ""
    Private _defaultValue As String = ""

    '''  Constructor
    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition, ByVal pDataSource As String, ByVal pCSV As String, ByVal pDefaultValue As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Repository = pRepository
        myDataSource = pDataSource
        _FD = pFormDefinition
        _csv = pCSV
        _defaultValue = pDefaultValue
    End Sub

    Const icbcbListSelector = "Select reference list from below"
    Const itbComboList = "Enter list in CSV format"
    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    ''' Load the comboboxes
    ''' 
    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    Private Sub frmComboBoxInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Without a repository nothing is loaded and the error is reported instead.
            If _Repository IsNot Nothing Then

                'Getting a list of all reference lists that must be created
                _reflist = Ref_ComboBox.getListOfEAItemComboBoxReferenceLists(_FD.EAFormType)

                tbDataSource.Text = myDataSource
                cbComboListSelection.Text = icbcbListSelector
                tbComboListValues.Text = itbComboList

                cbComboListSelection.Items.Clear()


                'load and configure the combobox with the reference list names
                If Strings.Left(myDataSource, 8) = "element." Or Strings.Left(myDataSource, 10) = "connector." Then
                    For Each listref As String In If(_reflist, New ArrayList)
                        cbComboListSelection.Items.Add(listref)
                    Next
                Else
                    If Strings.Left(myDataSource, 3) = "TV." Then
                        ' This strips the tagged-value prefix so the name matches tag names, e.g.
                        ' "TV.Status" becomes "Status".
                        myDataSource = Strings.Right(myDataSource, myDataSource.Length - 3)
                    End If
                    ' in this case a reflist with exactly this name must be found and then it's values can be editted in this dialog

                    tbComboListValues.Text = ""
                    For Each selection As String In VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(_FD.MDGStereotype)
                        If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(selection) Then
                            Dim tei As StereotypedMDGInformation = MDGInformation.currentMDGStereoTypedElementInformation.Item(selection)
                            For Each ti As TagItem In tei.TagItems
                                If ti.tTagname = myDataSource Then
                                    tbComboListValues.Text = ti.tValues
                                    ' This leaves only the tag loop. The check below stops the
                                    ' stereotype loop once a tag has given non-empty values.
                                    Exit For
                                End If
                            Next
                        End If

                        If Not tbComboListValues.Text = "" Then Exit For
                    Next

                    ' Values passed in by the caller take precedence over values found in the MDG
                    ' tags.
                    If Not _csv = "" Then tbComboListValues.Text = _csv
                    If Not _defaultValue = "" Then cbDefaultValue.Text = _defaultValue
                End If


                If Not _csv = "" OrElse tbComboListValues.Text = itbComboList Then tbComboListValues.Text = _csv
                cbDefaultValue.SelectedItem = _defaultValue

            Else
                VELVIVANLogForm.reportAppError("No repository for load of Data Grid Combo Box information", "")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub


    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    ''' when changing the combobox selection, the listvalues have to be adapted
    ''' 
    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    Private Sub cbComboListSelection_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComboListSelection.SelectedValueChanged
        Try
            Dim lList As String = ""
            Dim lTaggedValue As Boolean = False

            If VelriNex.TaggedValueFunctions.isTaggedValue(myDataSource) Then
                lTaggedValue = True
            End If

            ' Clearing first makes TextChanged fire even when the new list equals the old one, so
            ' the default box is always rebuilt and reset to "NOT SET".
            tbComboListValues.Text = ""

            tbComboListValues.Text = Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbComboListSelection.Text, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, lTaggedValue)


            ' when the chosen reference list has no values, add a non-committal label
            If tbComboListValues.Text = "" Or tbComboListValues.Text = "No items to select" Then
                ' This text is only a prompt for the user; it is not added to the list.
                cbComboListSelection.Text = "No values found - type own CSV list below"
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
    ''' when the combolist of values is changing, also the DefaultValue combobox 
    ''' should change.
    ''' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
    Private Sub tbComboListValues_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbComboListValues.TextChanged
        Try
            cbDefaultValue.Items.Clear()
            cbDefaultValue.Text = "NOT SET"
            ' Each entry in the CSV text becomes a choice for the default value.
            For Each listvalue As String In VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(tbComboListValues.Text)
                cbDefaultValue.Items.Add(listvalue)
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmSetComboBox - tbComboList_TextChanged exception ", ex.ToString)
        End Try
    End Sub

    ''' - - - - - - - - - - - - - - - - - - - - - - - 
    ''' The save sets the parameters for the combobox
    ''' - - - - - - - - - - - - - - - - - - - - - - - 
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        Try
            ComboBoxListValues = tbComboListValues.Text
            ' SelectedItem is Nothing unless an entry was picked from the list, so typed text or
            ' "NOT SET" comes back as Nothing.
            ComboBoxDefaultvalue = cbDefaultValue.SelectedItem
            ' OK tells the caller to take the result properties; Cancel leaves them Nothing.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' - - - - - - - - - - - - - - - - - - - - - - - 
    ''' The cancel closes the form without action
    ''' - - - - - - - - - - - - - - - - - - - - - - - 
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' - - - - - - - - - - - - 
    ''' Repeated helping users
    ''' - - - - - - - - - - - - 
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1753)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub
End Class
