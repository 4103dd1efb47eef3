' Dialog that sets up a ControlDefinition as a link label. The URL goes into Value, the label text
' into Name, and an optional argument from the combo box into DefaultValue. On load, the combo box
' is filled with the diagram content sources for the form's element type, then with tagged values.
' The form's MDG decides where those tagged values come from. Finally the combo box preselects the
' control's current argument, or the placeholder when there is none. Add maps the placeholder back
' to an empty DefaultValue, so editing an existing control reuses the same pair of rules.
Imports eaFormsLibrary
Imports VelriNex
Imports PririLia
Imports EA

Friend Class frmSetLinkLabel
    Private myControl As ControlDefinition = Nothing
    Private myRepository As Repository = Nothing
    Private myFormDefinition As FormDefinition = Nothing
    ''' <summary>
    ''' The MDG name and stereotype come from the form definition at construction and choose which
    ''' tagged-value list the load step reads.
    ''' </summary>
    Private myFormMDG As String
    Private myFormMDGStereotype As Object


    Public Sub New(ByVal pRepository As Repository, ByVal pFormDefinition As FormDefinition, ByRef pControl As ControlDefinition)
        InitializeComponent()
        myControl = pControl
        myFormDefinition = pFormDefinition
        myRepository = pRepository
        myFormMDG = pFormDefinition.MDG
        myFormMDGStereotype = pFormDefinition.MDGStereotype
    End Sub


    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            If tbName.Text = "Enter label text" Then
                MsgBox("Please enter a label")
                Exit Sub
            End If

            myControl.Value = tbURL.Text
            ' The placeholder entry stands for "no argument" and is stored as an empty string, the
            ' reverse of the selection rule at load.
            If cbArgument.Text = "Optionally selected argument" Then
                myControl.DefaultValue = ""
            Else
                myControl.DefaultValue = cbArgument.Text
            End If
            ' Unlike the plain label dialog, the name is stored whole, with no length cap.
            myControl.Name = tbName.Text
            myControl.Text = "To remove"

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            VELVIVANLogForm.reportException("Add link label Click exception", ex.ToString)
        End Try


    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub llLabelInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llLinkLabelInformation.LinkClicked, llLinkLabelInformation.LinkClicked
        Try
            Call HelpHelper.helpFor(Me, _
                              "eaFormsHelp.chm", _
                              1740)

        Catch ex As Exception
            VELVIVANLogForm.reportException("llLinkLabelInformation_LinkClicked exception", ex.ToString)

        End Try
    End Sub

    Private Sub frmSetLinkLabel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' local variables required for initialisation
            Dim tvName As String

            ' populate argument combo box
            For Each entry In EAItemDataSources.getContentSourcesForEAItem(EAFFormType.diagram, _
                                                                           myFormDefinition.ElementType)
                ' Content sources are always added first, so they appear above any tagged values
                ' in the list.
                cbArgument.Items.Add(CStr(entry))
            Next

            ' An empty MDG or "EA Core Elements" means core tagged values, looked up by element
            ' type with an empty MDG and listed under their bare names.
            If myFormMDG = "" Or myFormMDG = "EA Core Elements" Then

                ' get the tagged values that are in the core EA model
                For Each entry In TaggedValues.getListOfTaggedValuesForElement(myRepository, _
                                                                              myFormDefinition.ElementType, _
                                                                              "")

                    tvName = CStr(entry)
                    Call cbArgument.Items.Add(tvName)
                Next
            Else
                ' For an MDG form, the lookup uses the stereotype and MDG instead of the element
                ' type.
                For Each entry In TaggedValues.getListOfTaggedValuesForElement(myRepository, _
                                                                               CStr(myFormMDGStereotype), _
                                                                               myFormMDG)

                    tvName = CStr(entry)
                    ' MDG tagged values get a "TV." prefix, so a tagged value named Owner appears
                    ' and is stored as "TV.Owner".
                    Call cbArgument.Items.Add("TV." & tvName)
                Next
            End If

            ' An empty stored argument shows the placeholder; otherwise the stored text is
            ' selected, and it must match an item exactly, including any "TV." prefix.
            If myControl.DefaultValue = "" Then
                cbArgument.SelectedItem = "Optionally selected argument"
            Else
                cbArgument.SelectedItem = myControl.DefaultValue
            End If

        Catch ex As Exception
            ' Here the exception text is passed as the message, with an empty detail string.
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
End Class
