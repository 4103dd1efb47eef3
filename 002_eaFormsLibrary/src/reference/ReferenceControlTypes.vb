' Names the control kinds a form can hold as string constants, plus prefixes that tag column
' sources. Apart from NotSet, every control-kind name is lowercase and starts with eaforms.
Namespace reference
	Public Class ReferenceControlTypes
		''' <summary>
		''' Two-character prefixes that mark a column as taken from an attribute, an element or a
		''' method.
		''' </summary>
		Public Const colTypeAttribute As String = "A:"
		Public Const colTypeElement As String = "E:"
		Public Const colTypeMethod As String = "M:"


		''' <summary>
		''' This is an instance field, not Shared, so it is reached only through a
		''' ReferenceControlTypes object. It lists all eleven ct constants with NotSet at index 0.
		''' It can name the constants before their declarations because constants are fixed at
		''' compile time.
		''' </summary>
		Public ControlTypesAsString() As String = {
                                                            ctNotSet,
                                                            ctLabel,
                                                            ctLinkLabel,
                                                            ctButton,
                                                            ctListView,
                                                            ctComboBox,
                                                            ctTextBox,
                                                            ctRichTextBox,
                                                            ctRelatedElement,
                                                            ctCheckBox,
                                                            ctDataGrid
                                                        }


		Public Const ctNotSet As String = "NotSet"
		Public Const ctLabel As String = "eaformslabel"
		Public Const ctLinkLabel As String = "eaformslinklabel"
		Public Const ctButton As String = "eaformsbutton"
		Public Const ctListView As String = "eaformslistview"
		Public Const ctComboBox As String = "eaformscombobox"
		Public Const ctTextBox As String = "eaformstextbox"
		Public Const ctRichTextBox As String = "eaformsrichtextbox"
		Public Const ctRelatedElement As String = "eaformsrelatedelement"
		Public Const ctCheckBox As String = "eaformscheckbox"
		Public Const ctDataGrid As String = "eaformsdatagrid"

	End Class
End Namespace
