''' <summary>
''' Contract for a form item: a read-only form type plus a settable object, name, ID, item type,
''' stereotype and metatype.
''' </summary>
Friend Interface I_EAFormItem
    ReadOnly Property EAFType() As EAFFormType
    Property EAFObject() As Object
    Property name() As String
    Property ID() As Integer
    Property ItemType() As String
    Property Stereotype() As String
    Property MetaType() As String
End Interface
