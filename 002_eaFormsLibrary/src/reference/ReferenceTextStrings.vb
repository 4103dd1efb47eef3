' Holds user-facing texts for the designer: prompts, placeholders and special list entries.
Namespace reference
	Public Class ReferenceTextStrings
		Public Const c2Remove As String = "To remove"
        Public Const cSAll As String = "<All>"
        Public Const cOptionalArgument As String = "Optionally selected argument"
        Public Const cFormNameString As String = "Enter a unique name for form"
        Public Const cContentsString As String = "Select contents from drop down"

        Public Const cContentsStringTaggedValue As String = "Select tagged value from drop down or type a new tagged value here"
        ''' <summary>
        ''' Same text as the first entry that getButtonActionList puts in every button action list.
        ''' </summary>
        Public Const cActionString As String = "Select action from list"
		''' <summary>
		''' EADataSources adds this as a list entry that stands for a tagged value still to be
		''' chosen, not a property name.
		''' </summary>
		Public Const cSpecifyATaggedValue As String = "Specify a tagged value"

		Public Const cTaggedValueSet As String = "Tagged value set"
        
		Public Const cMyTemporaryElement As String = "My Temporary Element"

        ''' <summary>
        ''' Appended after sorting to element content lists, so it always sits last there.
        ''' </summary>
        Public Const ctbLinkedElementField As String = "Linked package status"

    End Class
End Namespace
