''' <summary>
''' Fixed English texts shown to users as prompts, placeholders and markers, so code that compares
''' against them shares one spelling.
''' </summary>
Module Ref_TextStrings
    Friend Const c2Remove As String = "To remove"
    ''' <summary>
    ''' Code that treats this entry specially must compare the exact text, angle brackets included.
    ''' </summary>
    Friend Const cSAll As String = "<All>"

    Friend Const cOptionalArgument As String = "Optionally selected argument"
    Friend Const cFormNameString As String = "Enter a unique name for form"
    Friend Const cFromElementTypeString As String = "Select the element type associated with this form"
    Friend Const cContentsString As String = "Select contents from drop down"
    Friend Const cContentsStringTaggedValue As String = "Select tagged value from drop down or type a new tagged value here"
    Friend Const cActionString As String = "Select action from list"
    Friend Const cSpecifyATaggedValue As String = "Specify a tagged value"
    Friend Const cTypeANewTaggedValue As String = "Type a new tagged value"
    Friend Const cTaggedValueSet As String = "Tagged value set"
    Friend Const cMyTemporaryElement As String = "My Temporary Element"
End Module
