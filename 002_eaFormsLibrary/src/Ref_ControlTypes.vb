''' <summary>
''' Defines the type-name strings that identify each kind of form control, under two parallel sets
''' of names. The cUI and ct constants hold identical text, so either can be compared with a stored
''' control type. Two arrays gather subsets of these names into lists, and three two-character
''' prefixes ending in a colon are also declared.
''' </summary>
Module Ref_ControlTypes

    Friend Const colTypeAttribute As String = "A:"
    Friend Const colTypeElement As String = "E:"
    Friend Const colTypeMethod As String = "M:"

    ''' <summary>
    ''' Holds nine of the cUI constants and leaves out cUILinkLabel. Declaring the array above the
    ''' constants it uses works because Const values are fixed at compile time.
    ''' </summary>
    Friend SupportedUIControlTypes As String() = {cUIText, _
                                                  cUILabel, _
                                                  cUIButton, _
                                                  cUIComboBox, _
                                                  cUIList, _
                                                  cUIRichTextBox, _
                                                  cUIRelatedElement, _
                                                  cUICheckbox, _
                                                  cUIDataGrid}
    Friend Const cUIText As String = "eaformstextbox"
    Friend Const cUILabel As String = "eaformslabel"
    Friend Const cUILinkLabel As String = "eaformslinklabel"
    Friend Const cUIButton As String = "eaformsbutton"
    Friend Const cUIComboBox As String = "eaformscombobox"
    Friend Const cUIList As String = "eaformslistview"
    Friend Const cUIRichTextBox As String = "eaformsrichtextbox"
    Friend Const cUIRelatedElement As String = "eaformsrelatedelement"
    Friend Const cUICheckbox As String = "eaformscheckbox"
    Friend Const cUIDataGrid As String = "eaformsdatagrid"

    Friend Const ctNotSet As String = "NotSet"
    Friend Const ctTestControl As String = "TestControl"
    Friend Const ctLabel As String = "eaformslabel"
    Friend Const ctLinkLabel As String = "eaformslinklabel"
    Friend Const ctButton As String = "eaformsbutton"
    Friend Const ctListView As String = "eaformslistview"
    Friend Const ctComboBox As String = "eaformscombobox"
    Friend Const ctTextBox As String = "eaformstextbox"
    Friend Const ctRichTextBox As String = "eaformsrichtextbox"
    Friend Const ctRelatedElementUserControl As String = "eaformsrelatedelement"
    Friend Const ctCheckBox As String = "eaformscheckbox"
    Friend Const ctDataGrid As String = "eaformsdatagrid"

    ''' <summary>
    ''' Eight entries, starting with ctNotSet; ctLinkLabel, ctRelatedElementUserControl, ctCheckBox
    ''' and ctTestControl are not included, so a lookup by index into this array covers only these
    ''' eight types.
    ''' </summary>
    Friend ControlTypesAsString As String() = {ctNotSet, _
                                               ctLabel, _
                                               ctButton, _
                                               ctListView, _
                                               ctComboBox, _
                                               ctTextBox, _
                                               ctRichTextBox, _
                                               ctDataGrid}

End Module
