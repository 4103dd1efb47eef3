' Declares two small interfaces and a form-type enumeration. One interface is for a form that
' takes a form definition and exposes its sizes and status strip, and the other has a save that
' returns a control definition.
Imports EA

Friend Interface I_FBForm
    Sub UpdateCD(ByVal pFD As FormDefinition)
    Property Size() As Size
    Property ClientSize() As Size
    ReadOnly Property statusbar() As FB_StatusStrip
End Interface

Friend Interface I_CSD
    Function save() As ControlDefinition
End Interface
''' <summary>
''' NotDefined is 0, so a new field of this type holds it. The alias members below equal Element (1)
''' or Connector (2), so turning those values into text may give an alias name.
''' </summary>
Friend Enum EAFFormType As Integer
    NotDefined
    Element
    Connector
    Attribute
    Method
    Construction
    diagram
    ' other names the parts use for the element and connector form types
    etElement = Element
    bcElementEditor = Element
    feaffElement = Element
    EAElement = Element
    etConnector = Connector
    bcConnectorEditor = Connector
    feaffConnector = Connector
    EAConnector = Connector
    eaFormConnector = Connector
End Enum
