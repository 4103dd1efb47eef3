' Builds the list of button actions offered for a form item and wraps Enterprise Architect
' attributes, connectors, elements and methods behind the shared I_EAFormItem interface.
' getEAItemButtonActionList starts every list with a placeholder and five base actions, then adds
' grouped extras chosen by form type and, for elements, by element type, with header strings
' separating the groups. Each wrapper class copies name, ID, type and stereotype from its EA
' object at construction, keeps the object itself in EAFObject, and reports a fixed EAFType, so
' callers can handle all four kinds the same way.
Imports EA

Module Ref_Buttons
#Region "Constants for the buttonAction items"
    Friend Const cbtAddActors As String = "Add Actors"
    Friend Const cbtAddPreCondition As String = "Add PreCondition"
    Friend Const cbtDetail As String = "Detail"
    Friend Const cbtAddPostCondition As String = "Add PostCondition"
    Friend Const cbtRefresh As String = "Refresh"
    Friend Const cbtSave As String = "Save"
    Friend Const cbtUpdate As String = "Update"
    Friend Const cbtCancel As String = "Cancel"
    Friend Const cbtTaggedValue As String = "Add Tagged Value"
    Friend Const cbtAddAttribute As String = "Add Attribute"
    Friend Const cbtAddOperation As String = "Add Operation"
    Friend Const cbtConnTag As String = "Add connector tag"
    Friend Const cbtAddNote As String = "Add note to element"
    Friend Const cbtAddLinkedElement As String = "Add linked element"
    Friend Const cbtAddOwnedElement As String = "Add owned element"
    Friend Const cbtAddOwnedLinkedElement As String = "Add owned linked element"
    ''' <summary>
    ''' cALE and cAOE are aliases with the same text as their targets, but cAOLE has its own wording
    ''' and does not compare equal to cbtAddOwnedLinkedElement.
    ''' </summary>
    Friend Const cALE As String = cbtAddLinkedElement
    Friend Const cAOLE As String = "Add Owned and linked element"
    Friend Const cAOE As String = cbtAddOwnedElement
    Friend Const cbtSaveAndRunScript As String = "Save and run script"
    Friend Const cbtRunScriptAndConditionallySave As String = "Run script and conditionally Save"
    Friend Const cbtConditionalNextForm As String = "Conditional next form"
    Friend Const cMinScriptLength As Integer = 10
    Friend Const cbtRunScript As String = "Run script"
    Friend Const cbtUp As String = "Up to parent"
    Friend Const cbtNextPackage As String = "Next Package"
    Friend Const cbtSaveAndNextPackage As String = "Save and Next Package"
    Friend Const cbtNextRelativePackage As String = "Next Package (relative)"
    Friend Const cbtSaveAndNextRelativePackage As String = "Save and Next Package (relative)"
    Friend Const cbtNextForm As String = "Next Form"


    ''' <summary>
    ''' These group headers are module variables rather than constants, and they are inserted into
    ''' the action list as separator entries between groups.
    ''' </summary>
    Private cAddItem As String = "--- Buttons to add item ---"
    Private cAddUseCase As String = "--- Add items for Use case ---"
    Private cAddClass As String = "--- Add items for class ---"
    Private cScripts As String = "--- Buttons with Scripts ---"
    Private cNextPackage As String = "--- Specify the Next Package ---"
    Private cNextForm As String = "--- Specify the Next Form ---"
    Friend Const cSelectFormName As String = "Select form name"

    ''' <summary>
    ''' Holds the placeholder text and all six group headers, the same strings
    ''' getEAItemButtonActionList inserts among the real actions.
    ''' </summary>
    Friend ButtonActionTexts() As String = {"Select action from list",
          cAddItem, cAddUseCase, cAddClass, cScripts, cNextPackage, cNextForm}

    ''' <summary>
    ''' Every form type gets the placeholder plus five base actions, and other types such as
    ''' Attribute or Method get only these six entries. Connectors add the tag and script groups, 12
    ''' entries in all. Elements add item, script, package and form groups, plus a use case or class
    ''' group. For example, an Element of type "Class" gives 6 + 6 + 3 + 4 + 5 + 4 = 28 entries.
    ''' </summary>
    Friend Function getEAItemButtonActionList(ByVal pEAFType As EAFFormType, ByVal pElementType As String) As ArrayList
        Dim mButtonList As New ArrayList

        Try
            ' The placeholder must stay first, because the order of Add calls is the order of the
            ' list.
            mButtonList.Add("Select action from list")

            mButtonList.Add(cbtSave)
            mButtonList.Add(cbtCancel)
            mButtonList.Add(cbtRefresh)
            mButtonList.Add(cbtUpdate)
            mButtonList.Add(cbtDetail)

            If pEAFType = EAFFormType.Connector Then
                mButtonList.Add(cAddItem)
                mButtonList.Add(cbtConnTag)

                mButtonList.Add(cScripts)
                mButtonList.Add(cbtRunScript)
                mButtonList.Add(cbtSaveAndRunScript)

                mButtonList.Add(cbtRunScriptAndConditionallySave)
            End If  ' Connector button handling

            If pEAFType = EAFFormType.Element Then
                mButtonList.Add(cAddItem)
                mButtonList.Add(cbtTaggedValue)
                mButtonList.Add(cbtAddNote)
                mButtonList.Add(cALE)
                mButtonList.Add(cAOE)
                mButtonList.Add(cbtAddOwnedLinkedElement)
                ' Only the exact strings "UseCase" and "Class" add a type-specific group, so any
                ' other element type, such as an Actor, goes straight to the script group.
                Select Case pElementType
                    Case "UseCase"
                        mButtonList.Add(cAddUseCase)
                        mButtonList.Add(cbtAddActors)
                        mButtonList.Add(cbtAddPreCondition)
                        mButtonList.Add(cbtAddPostCondition)
                    Case "Class"
                        mButtonList.Add(cAddClass)
                        mButtonList.Add(cbtAddAttribute)
                        mButtonList.Add(cbtAddOperation)
                    Case Else
                End Select

                mButtonList.Add(cScripts)

                mButtonList.Add(cbtRunScript)
                mButtonList.Add(cbtSaveAndRunScript)

                mButtonList.Add(cbtRunScriptAndConditionallySave)

                mButtonList.Add(cNextPackage)

                mButtonList.Add(cbtNextPackage)
                mButtonList.Add(cbtSaveAndNextPackage)
                mButtonList.Add(cbtNextRelativePackage)
                mButtonList.Add(cbtSaveAndNextRelativePackage)

                mButtonList.Add(cNextForm)
                mButtonList.Add(cbtUp)
                mButtonList.Add(cbtNextForm)
                mButtonList.Add(cbtConditionalNextForm)
            End If  ' Element button handling

            getEAItemButtonActionList = mButtonList


        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("CommonFunctions - getButtonActionList exception", ex.ToString)
            ' On an exception the caller receives Nothing instead of a partial list.
            getEAItemButtonActionList = Nothing
        End Try
    End Function
#End Region

End Module

''' <summary>
''' Wraps an EA.Attribute, and MetaType is always empty because it is not read from the attribute.
''' </summary>
Friend Class EAFAttribute
    Implements I_EAFormItem
    Public Property name As String Implements I_EAFormItem.name
    Public Property EAFObject As Object Implements I_EAFormItem.EAFObject
    Public Property ID As Integer Implements I_EAFormItem.ID
    Public Property ItemType As String Implements I_EAFormItem.ItemType
    Public Property Stereotype As String Implements I_EAFormItem.Stereotype
    Public Property MetaType As String Implements I_EAFormItem.MetaType
    Public ReadOnly Property EAFType As EAFFormType Implements I_EAFormItem.EAFType
        Get
            EAFType = EAFFormType.Attribute
        End Get
    End Property

    ''' <summary>
    ''' ByRef does not matter here because the parameter is never reassigned. If pAttribute is
    ''' Nothing, EAFObject is already set before the exception, the error is reported, and the other
    ''' properties keep their defaults.
    ''' </summary>
    Public Sub New(ByRef pAttribute As EA.Attribute)
        Try
            EAFObject = pAttribute
            name = pAttribute.Name
            ID = pAttribute.AttributeID
            ItemType = pAttribute.Type
            Stereotype = pAttribute.Stereotype
            MetaType = ""
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class

''' <summary>
''' Wraps an EA.Connector, keeping ConnectorID as ID and the connector type as ItemType, and
''' MetaType is always empty.
''' </summary>
Friend Class EAFConnector
    Implements I_EAFormItem
    Public Property name As String Implements I_EAFormItem.name
    Public Property ID As Integer Implements I_EAFormItem.ID
    Public Property EAFObject As Object Implements I_EAFormItem.EAFObject
    Public Property ItemType As String Implements I_EAFormItem.ItemType
    Public Property Stereotype As String Implements I_EAFormItem.Stereotype
    Public Property MetaType As String Implements I_EAFormItem.MetaType
    Public ReadOnly Property EAFType As EAFFormType Implements I_EAFormItem.EAFType
        Get
            EAFType = EAFFormType.Connector
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the attribute wrapper: any property read that throws is reported, and the
    ''' properties not yet assigned stay at their defaults.
    ''' </summary>
    Public Sub New(pConnector As EA.Connector)
        Try
            EAFObject = pConnector
            name = pConnector.Name
            ID = pConnector.ConnectorID
            ItemType = pConnector.Type
            Stereotype = pConnector.Stereotype
            MetaType = ""
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class

''' <summary>
''' Element is the only wrapper that copies MetaType from the EA object, while the other three set
''' it to an empty string.
''' </summary>
Friend Class EAFElement
    Implements I_EAFormItem
    Public Property name As String Implements I_EAFormItem.name
    Public Property EAFObject As Object Implements I_EAFormItem.EAFObject
    Public Property ID As Integer Implements I_EAFormItem.ID
    Public Property ItemType As String Implements I_EAFormItem.ItemType
    Public Property Stereotype As String Implements I_EAFormItem.Stereotype
    Public Property MetaType As String Implements I_EAFormItem.MetaType
    Public ReadOnly Property EAFType As EAFFormType Implements I_EAFormItem.EAFType
        Get
            EAFType = EAFFormType.Element
        End Get
    End Property

    ''' <summary>
    ''' Assignments run in order, so an exception part way through leaves the later properties unset
    ''' while EAFObject is already assigned.
    ''' </summary>
    Public Sub New(ByRef pElement As EA.Element)
        Try
            EAFObject = pElement
            name = pElement.Name
            ID = pElement.ElementID
            ItemType = pElement.Type
            Stereotype = pElement.Stereotype
            MetaType = pElement.MetaType
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class

''' <summary>
''' Wraps an EA.Method, storing MethodID as ID and the method's Type value as ItemType.
''' </summary>
Friend Class EAFMethod
    Implements I_EAFormItem
    Public Property name As String Implements I_EAFormItem.name
    Public Property EAFObject As Object Implements I_EAFormItem.EAFObject
    Public Property ID As Integer Implements I_EAFormItem.ID
    Public Property ItemType As String Implements I_EAFormItem.ItemType
    Public Property Stereotype As String Implements I_EAFormItem.Stereotype
    Public Property MetaType As String Implements I_EAFormItem.MetaType
    Public ReadOnly Property EAFType As EAFFormType Implements I_EAFormItem.EAFType
        Get
            EAFType = EAFFormType.Method
        End Get
    End Property

    ''' <summary>
    ''' Errors are reported through reportException rather than rethrown, so a caller always gets an
    ''' object back even if the copy failed.
    ''' </summary>
    Public Sub New(ByRef pMethod As EA.Method)
        Try
            EAFObject = pMethod
            name = pMethod.Name
            ID = pMethod.MethodID
            ItemType = pMethod.Type
            Stereotype = pMethod.Stereotype
            MetaType = ""
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class

''' <summary>
''' Plain holder that pairs an EA.Collection with two flags, and new instances start with
''' IDAvailable False and CollectionType empty.
''' </summary>
Friend Class CollectionInformation
    Friend Collection As EA.Collection
    Friend IDAvailable As Boolean = False
    Friend CollectionType As String = ""
End Class
