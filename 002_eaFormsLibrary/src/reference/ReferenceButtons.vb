' Supplies the action names a designer can pick for a form button, and the drop-down list that
' offers them. Each list entry is the constant's text itself, so the list holds plain strings with
' no separate key, and renaming a text changes the entry. getButtonActionList starts every list
' with a prompt and five general actions. It then adds sections for connector or element forms,
' and each section opens with a "---" header entry that is a separator, not an action.
Namespace reference
	Public Class ReferenceButtons

		''' <summary>
		''' Holds the prompt followed by the six section headers, in the order they first appear in
		''' the built list. The private constants below hold the same header texts.
		''' </summary>
		Public Shared ButtonActionTexts() As String = {("Select action from list"), ("--- Buttons to add item ---"), ("--- Add items for Use case ---"), ("--- Add items for class ---"), ("--- Buttons with Scripts ---"), ("--- Specify the Next Package ---"), ("--- Specify the Next Form ---")}
        Public Const cbtSave As String = "Save"
		Public Const cbtCancel As String = "Cancel"
		Public Const cbtRefresh As String = "Refresh"
		Public Const cbtDetail As String = "Detail"
		Public Const cbtUpdate As String = "Update"
		Public Const cbtAddActors As String = "Add Actors"
		Public Const cbtAddPreCondition As String = "Add PreCondition"
		Public Const cbtAddPostCondition As String = "Add PostCondition"
		Public Const cbtTaggedValue As String = "Add Tagged Value"
		Public Const cbtAddAttribute As String = "Add Attribute"
		Public Const cbtAddOperation As String = "Add Operation"
        Public Const cbtConnTag As String = "Add connector tag"
        Public Const cbtAddNote As String = "Add note to element"

        Public Const cbtAddLinkedElement As String = "Add linked element"
        Public Const cbtAddOwnedElement As String = "Add owned element"
        Public Const cbtAddOwnedLinkedElement As String = "Add owned linked element"
        Public Const cALE As String = "Add linked element"
	    Public Const cAOLE As String = "Add Owned and linked element"
	    Public Const cAOE As String = "Add owned element"

        Public Const cbtSaveAndRunScript As String = "Save and run script"

        Public Const cbtRunScriptAndConditionallySave As String = "Run script and conditionally Save"
        Public Const cbtConditionalNextForm As String = "Conditional next form"

        Public Const cMinScriptLength As Integer = 10

        Public Const cbtRunScript As String = "Run script"
		Public Const cbtUp As String = "Up to parent"
		Public Const cbtNextPackage As String = "Next Package"
		Public Const cbtSaveAndNextPackage As String = "Save and Next Package"
        Public Const cbtNextRelativePackage As String = "Next Package (relative)"
        Public Const cbtSaveAndNextRelativePackage As String = "Save and Next Package (relative)"
        Public Const cbtNextForm As String = "Next Form"

        Public Const cSelectFormName As String = "Select form name"

        ''' <summary>
        ''' These header texts repeat those in ButtonActionTexts, and getButtonActionList writes the
        ''' same texts as literals, so editing one place leaves the other two unchanged.
        ''' </summary>
        Private Const cAddItem As String = "--- Buttons to add item ---"
        Private Const cAddUseCase As String = "--- Add items for Use case ---"
        Private Const cAddClass As String = "--- Add items for class ---"
        Private Const cScripts As String = "--- Buttons with Scripts ---"
        Private Const cNextPackage As String = "--- Specify the Next Package ---"
        Private Const cNextForm As String = "--- Specify the Next Form ---"

        ''' <summary>
        ''' Worked counts: a connector form gives 12 entries. An element of type "Class" gives 28: 6
        ''' common, 6 add-item, 3 class, 4 script, 5 package and 4 form entries. Any element type
        ''' other than "UseCase" or "Class" gives 25.
        ''' </summary>
        Public Shared Function getButtonActionList(pFormType As VelriNex.velvivanObject.velvivanObjectType,
                                                   pElementType As String) As ArrayList

            Dim buttonActionList = New ArrayList
            Try
               
                ' Entry 0 is the prompt, the same text as cActionString in ReferenceTextStrings,
                ' so index 0 never names an action.
                buttonActionList.Add("Select action from list")
                

                buttonActionList.Add(cbtSave)
                buttonActionList.Add(cbtCancel)
                buttonActionList.Add(cbtRefresh)
                buttonActionList.Add(cbtUpdate)
                buttonActionList.Add(cbtDetail)

                ' Connector forms get one add action, a connector tag, plus the three script
                ' actions.
                If pFormType = VelriNex.velvivanObject.velvivanObjectType.CLASSCONNECTORTYPE Then
                    buttonActionList.Add("--- Buttons to add item ---")
                    buttonActionList.Add(cbtConnTag)

                    buttonActionList.Add("--- Buttons with Scripts ---")
                    buttonActionList.Add(cbtRunScript)
                    buttonActionList.Add(cbtSaveAndRunScript)
                    buttonActionList.Add(cbtRunScriptAndConditionallySave)
                End If

                If pFormType = VelriNex.velvivanObject.velvivanObjectType.CLASSELEMENTTYPE Then
                    buttonActionList.Add("--- Buttons to add item ---")
                    buttonActionList.Add(cbtTaggedValue)
                    buttonActionList.Add(cbtAddNote)          'actually the list depends on the element type
                    ' The linked and owned entries use the short aliases, whose texts equal
                    ' cbtAddLinkedElement and cbtAddOwnedElement. The third entry uses
                    ' cbtAddOwnedLinkedElement, not cAOLE, whose text differs.
                    buttonActionList.Add(cALE)
                    buttonActionList.Add(cAOE)
                    buttonActionList.Add(cbtAddOwnedLinkedElement)


                    ' Only "UseCase" and "Class" gain a type-specific section; any other string,
                    ' including an MDG stereotype name, goes straight on to the script section.
                    Select Case pElementType
                        Case "UseCase"
                            buttonActionList.Add("--- Add items for Use case ---")
                            buttonActionList.Add(cbtAddActors)
                            buttonActionList.Add(cbtAddPreCondition)
                            buttonActionList.Add(cbtAddPostCondition)

                        Case "Class"
                            buttonActionList.Add("--- Add items for class ---")
                            buttonActionList.Add(cbtAddAttribute)
                            buttonActionList.Add(cbtAddOperation)
                    End Select
                    
                    buttonActionList.Add("--- Buttons with Scripts ---")
                    buttonActionList.Add(cbtRunScript)
                    buttonActionList.Add(cbtSaveAndRunScript)
                    buttonActionList.Add(cbtRunScriptAndConditionallySave)

                    ' The package and form navigation sections are offered only on element forms,
                    ' never on connector forms.
                    buttonActionList.Add("--- Specify the Next Package ---")
                    buttonActionList.Add(cbtNextPackage)
                    buttonActionList.Add(cbtSaveAndNextPackage)
                    buttonActionList.Add(cbtNextRelativePackage)
                    buttonActionList.Add(cbtSaveAndNextRelativePackage)

                    buttonActionList.Add("--- Specify the Next Form ---")
                    buttonActionList.Add(cbtUp)
                    buttonActionList.Add(cbtNextForm)
                    buttonActionList.Add(cbtConditionalNextForm)
                End If
                ' A form type that is neither connector nor element returns just the first six
                ' entries.
                Return buttonActionList
            Catch ex As Exception
                ' On failure the exception is logged and the caller receives Nothing, not a
                ' partial list.
                PririLia.velvivanLogger.reportException("CommonFunctions - getButtonActionList exception", ex.ToString)
            End Try
            Return Nothing
        End Function
    End Class

End Namespace
