' Runs a modal dialog that collects a label caption, a content source for a text box and a
' mandatory flag. It returns them through Friend fields for the caller to read once the dialog
' closes. On load it fills the contents drop-down from the data sources available for the form
' definition's form type and element type. Choosing the tagged value option refills a second
' drop-down with tagged value names from the repository. The Add button checks the inputs, stores
' the results and sets DialogResult to OK, so the caller should read the fields only when that
' result is returned.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Collections.ArrayList
Imports EA
Imports eaFormsLibrary.FormDefinition
Imports eaFormsLibrary.ItemDataSources
Imports eaFormsLibrary.ClassStereotypes
Imports eaFormsLibrary.eaFormsItemTypes
Imports eaFormsLibrary.eaFormsRelationshipTypes
Imports eaFormsLibrary.eaFormsPropertyTypes
Imports PririLia
Imports VelriNex

Class frmSetLabelAndTextBox

    Dim _Title As String = ""

    Dim _Repository As Repository = Nothing

    Dim DiagramClientActive As Boolean = False
    ''' <summary>
    ''' The three Friend fields are outputs written only by btAdd_Click, and they keep their empty
    ''' or False defaults if the dialog is cancelled or validation stops it.
    ''' </summary>
    Friend labelname As String = ""
    Friend textboxvalue As String = ""
    Friend textboxmandatory As Boolean = False

    Dim _FD As eaFormsLibrary.FormDefinition
    ''' <summary>
    ''' This holds the list loaded at startup, and btAdd_Click checks against it so that text typed
    ''' into the combo box which is not one of the offered sources is refused.
    ''' </summary>
    Dim ContentSources As New ArrayList

    Public Sub New(ByVal pRepository As Repository, ByVal pFormDefinition As eaFormsLibrary.FormDefinition, Optional ByVal pTitle As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Title = pTitle
        _FD = pFormDefinition
        _Repository = pRepository

    End Sub

    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAddTextBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'We need to load listboxes with details to date
        Try
            ContentSources = eaFormsLibrary.EAItemDataSources.getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)
            For Each cs As String In ContentSources
                cbTextBoxContents.Items.Add(cs)
            Next
            ' This placeholder must match the string tested in btAdd_Click, which treats it as no
            ' selection.
            cbTextBoxContents.Text = "Select contents from drop down"
            If _Title <> "" Then
                Me.Text = _Title
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Text box Load exception ", ex.ToString)
        End Try
    End Sub

    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            ' The placeholder "Enter label text" counts as a missing label, the same as a blank
            ' box, and Exit Sub returns before Close so the dialog stays open.
            If tbLabelName.Text = "Enter label text" Or tbLabelName.Text = "" Then
                MsgBox("Please enter a label", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
                Exit Sub
            Else
                Me.labelname = tbLabelName.Text
            End If
            If Not ContentSources.Contains(cbTextBoxContents.Text) Then
                MsgBox("Please select a valid item or Cancel", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
                Exit Sub
            End If
            If cbTextBoxContents.Text = "Select contents from drop down" Then
                MsgBox("Please select a valid item, specify a tagged value or Cancel", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
                Exit Sub
            End If
            Me.textboxmandatory = Me.chkMandatory.Checked
            ' For the tagged value option the stored value is the chosen or typed name after
            ' FormatTaggedValueToStore, not the option text. For every other source the source
            ' text itself is stored.
            If cbTextBoxContents.Text = "Specify a tagged value" Then
                If cbTaggedValueName.Text = "" Or cbTaggedValueName.Text = "Select tagged value from drop down or type a new tagged value here" Then
                    MsgBox("Please select or enter a tagged value name, or Cancel", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
                    Exit Sub
                End If
                Me.textboxvalue = VelriNex.TaggedValueFunctions.FormatTaggedValueToStore(cbTaggedValueName.Text)
            Else
                Me.textboxvalue = cbTextBoxContents.Text
            End If
            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' A failure sets No rather than OK, so the caller does not read half-set fields as a
            ' valid result.
            DialogResult = DialogResult.No
        End Try
        ' This also runs after a failure, closing the dialog. After success it is a second Close
        ' call.
        Me.Close()
    End Sub

    Private Sub llTextBoxInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTextBoxInformation.LinkClicked
        Try
            HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1748)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Text Box help link exception ", ex.ToString)
        End Try
    End Sub

    Private Sub cbTextBoxContents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTextBoxContents.SelectedIndexChanged
        Try
            If cbTextBoxContents.Text = "Specify a tagged value" Then
                SetTaggedValues()
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Text Box tagged value requested exception ", ex.ToString)
        End Try
    End Sub

    Private Sub SetTaggedValues()
        Try
            ' The list is cleared first so that selecting the option again does not add duplicate
            ' names.
            cbTaggedValueName.Items.Clear()
            ' An empty MDG or "EA Core Elements" looks up tagged values by the plain element type
            ' with no MDG. Any other MDG looks them up by its stereotype within that MDG.
            If _FD.MDG = "" Or _FD.MDG = "EA Core Elements" Then
                For Each tv As String In eaFormsLibrary.TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.ElementType, "")
                    cbTaggedValueName.Items.Add(tv)
                Next
            Else
                For Each tv As String In eaFormsLibrary.TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.MDGStereotype, _FD.MDG)
                    cbTaggedValueName.Items.Add(tv)
                Next
            End If
            ' This prompt is the exact text btAdd_Click rejects as no tagged value chosen.
            cbTaggedValueName.Text = "Select tagged value from drop down or type a new tagged value here"

        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Text Box set tagged value exception ", ex.ToString)
        End Try

    End Sub

End Class
