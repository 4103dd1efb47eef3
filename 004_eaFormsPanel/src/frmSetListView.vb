' Runs a modal dialog where the user picks a list-view content source for a form control and, for
' link or element sources, picks which connector stereotypes or element types the view covers. The
' constructor keeps the repository, the form definition and the control being edited. On load, the
' combo box is filled with the sources valid for the form's type and element type. Choosing
' "lvLinks" or "lvElements" fills and reveals the list box. Save writes the choice and the sorted
' selections into the control and closes with OK; Cancel closes with Cancel.
Imports eaFormsLibrary
Imports EA
Friend Class frmSetListView
    ''' <summary>
    ''' The control being configured: Load reads its Value to show the current source, and Save
    ''' writes its Name, Text, Value and, for lvLinks or lvElements, ComboListSource.
    ''' </summary>
    Dim _Control As ControlDefinition = Nothing
    Dim _Repository As Repository = Nothing
    ''' <summary>
    ''' Supplies EAFormType and ElementType, which decide which content sources the combo box
    ''' offers.
    ''' </summary>
    Dim _FD As FormDefinition
    Public Sub New(ByVal pRepository As Repository, _
                    ByVal pFormDefinition As FormDefinition, _
                    ByRef pControl As ControlDefinition)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Repository = pRepository
        _Control = pControl
        _FD = pFormDefinition
    End Sub
    '----------------------------------------------------------------------------------------------------
    '| Form Load
    '----------------------------------------------------------------------------------------------------
    Private Sub frmAddListView_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load
    Dim lvContentSource As String
    Try
        'load the combo box with the available content sources
        For Each lvContentSource In Ref_ListView.getEAItemListViewContentSources(_FD.EAFormType, _FD.ElementType)
            cbListViewContentSource.Items.Add(lvContentSource)
        Next
            ' The list box and its label stay hidden until the selected-value handler shows them
            ' for a source that uses them.
            lbConnectorStereotypes.Visible = False
            lbcbCS.Visible = False
            'show the existing content source or a prompt if none is set
            cbListViewContentSource.Text = If(_Control.Value = "", _
                                              "Select contents from drop down", _
                                               _Control.Value)
        Catch ex As Exception
            ' Load failures are logged rather than raised, so the dialog still opens with whatever
            ' items were added.
            PririLia.VELVIVANLogForm.reportException("Add List View Load Exception", ex.ToString)
        End Try
    End Sub
    '----------------------------------------------------------------------------------------------------
    '| Cancel Button
    '----------------------------------------------------------------------------------------------------
    Private Sub btCancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '----------------------------------------------------------------------------------------------------
    '| Save Button
    '----------------------------------------------------------------------------------------------------
    Private Sub btAdd_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            'Check that an correct selection has been made
            If Me.cbListViewContentSource.Text = "Select contents from drop down" Then
                ' The placeholder text means nothing was chosen; leaving the handler without
                ' closing lets the user pick again.
                MsgBox("Please select a valid data source or Cancel")
                Exit Sub
            Else
                Dim SelectedList As ArrayList
                'Collect the selected reference stereotypes
                If Me.cbListViewContentSource.Text = "lvLinks" Then
                    SelectedList = New ArrayList
                    For Each lbItem In Me.lbConnectorStereotypes.SelectedItems
                        SelectedList.Add(lbItem)
                    Next

                    ' Sorting makes the stored string the same whatever order the items were
                    ' clicked in.
                    SelectedList.Sort()
                    'convert the selected items to a comma seperated sorted list of strings
                        _Control.ComboListSource = VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(SelectedList)
                End If
                ' Builds its list from the same list box as the lvLinks branch, which the
                ' selected-value handler filled with element types for this source.
                If cbListViewContentSource.Text = "lvElements" Then
                        Dim ContentTypeList As New ArrayList
                        For Each lbItem In lbConnectorStereotypes.SelectedItems
                            ContentTypeList.Add(lbItem)
                        Next
                        ContentTypeList.Sort()
                        _Control.ComboListSource = VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(ContentTypeList)
                    End If
                    'set control values
                    _Control.Name = Me.cbListViewContentSource.Text
                ' Name, Text and Value all get the source name; Value is what Load shows the next
                ' time the dialog opens for this control.
                _Control.Text = Me.cbListViewContentSource.Text
                _Control.Value = Me.cbListViewContentSource.Text

                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ' Any exception while saving gives DialogResult.No, which the caller can tell apart
            ' from Cancel.
            DialogResult = Windows.Forms.DialogResult.No
        End Try
        ' Reached after a successful save or an exception, but not after the placeholder check,
        ' whose Exit Sub leaves before this line.
        Me.Close()
    End Sub
    '----------------------------------------------------------------------------------------------------
    '| More information about lists views link
    '----------------------------------------------------------------------------------------------------
    Private Sub llListViewInformation_LinkClicked(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles llListViewInformation.LinkClicked
        Try
            ' Opens the compiled help file at a fixed topic; any error is logged instead of shown.
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1692)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Add List View Help link Exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the list box only for lvLinks or lvElements; any other source leaves the list box
    ''' and its label as they were.
    ''' </summary>
    Private Sub lbListViewContentSource_SelectedValueChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
            Handles cbListViewContentSource.SelectedValueChanged
        Try
            Dim stereoType As String
            If Me.cbListViewContentSource.Text = "lvLinks" Then
                'load the listbox with a list of the valid reference stereotypes
                Me.lbConnectorStereotypes.Items.Clear()
                ' "<All>" is added and then selected, so a Save with no further clicks stores just
                ' that entry.
                Me.lbConnectorStereotypes.Items.Add("<All>")
                For Each stereoType In RelatedElementReference.getREConnectorStereotypes(_Repository, "")
                    ' Drops the lookup's prompt entry so it cannot be chosen as a stereotype.
                    If stereoType <> "Select from list of type stereotype" Then
                        Me.lbConnectorStereotypes.Items.Add(stereoType)
                    End If
                Next
                Me.lbConnectorStereotypes.Sorted = True
                Me.lbConnectorStereotypes.Visible = True
                lbConnectorStereotypes.SelectedItem = "<All>"
                Me.lbcbCS.Text = "Select any connector stereotype"
                Me.lbcbCS.Visible = True
            End If
            If Me.cbListViewContentSource.Text = "lvElements" Then
                'load the listbox with a list of the valid element types
                Me.lbConnectorStereotypes.Items.Clear()
                Me.lbConnectorStereotypes.Items.Add("<All>")
                ' Element types come from a different lookup but are filtered and shown the same
                ' way.
                For Each ContentType As String In TypeLists.CreateElementTypesList(_Repository, "")
                    If ContentType <> "Select from list of type stereotype" Then
                        Me.lbConnectorStereotypes.Items.Add(ContentType)
                    End If
                Next
                Me.lbConnectorStereotypes.Sorted = True
                Me.lbConnectorStereotypes.Visible = True
                lbConnectorStereotypes.SelectedItem = "<All>"
                Me.lbcbCS.Text = "Select any Element"
                Me.lbcbCS.Visible = True
            End If

        Catch ex As Exception
            ' Errors while filling the list box are logged, leaving it partly filled.
            PririLia.VELVIVANLogForm.reportException("Set List View - Content source selected value changed exception", ex.ToString)
        End Try
    End Sub
End Class
