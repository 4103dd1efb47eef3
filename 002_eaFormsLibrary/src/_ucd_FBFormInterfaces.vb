Imports EA

Friend Interface I_FBForm
    Sub UpdateCD(ByVal pFD As FormDefinition)
    Property Size() As Size
    Property ClientSize() As Size
End Interface

Friend Interface I_CSD
    Function save() As ControlDefinition
End Interface
''' <summary>
''' NotDefined is 0, so an unset EAFFormType reads as NotDefined.
''' </summary>
Friend Enum EAFFormType As Integer
    NotDefined
    Element
    Connector
    Attribute
    Method
End Enum
