' Plain stand-in for EA's type library, for running and testing the add-in here (EA can't run here).
' The model's items: each is a copy of what the repository holds, and Update() writes it back.
Imports System.Reflection

''' <summary>
''' The members here take the default values 0 to 5, and only six kinds exist. EA's ObjectType
''' starts with otNone at 0 and numbers many more kinds differently, so code that stores or compares
''' these values as integers behaves differently here.
''' </summary>
Public Enum ObjectType
    otElement
    otPackage
    otAttribute
    otMethod
    otConnector
    otDiagram
End Enum

Public Interface IDualRepository
    Function GetPackageByID(ByVal PackageID As Integer) As Package
End Interface

Public MustInherit Class Item
    Friend R As Repository
    Friend Id As Integer
    Friend Guid As String = ""

    ''' <summary>Writes this copy into the repository's model; a new item gets its ID and GUID here.</summary>
    Public Function Update() As Boolean
        R.Commit(Me)
        Return True
    End Function

    ' Update does not fail here, so there is no error to tell.
    Public Function GetLastError() As String
        Return ""
    End Function

    Public Sub Refresh()
    End Sub

    Friend Function Copy() As Item
        Return DirectCast(MemberwiseClone(), Item)
    End Function

    ' What AddNew(name, type) sets on a new item.
    Friend Overridable Sub SetUp(ByVal pName As String, ByVal pType As String)
        Dim n As PropertyInfo = [GetType].GetProperty("Name"), t As PropertyInfo = [GetType].GetProperty("Type")
        If n IsNot Nothing Then n.SetValue(Me, pName)
        If t IsNot Nothing Then t.SetValue(Me, pType)
    End Sub

    ' The items of type t whose property key holds this item's ID; AddNew sets it.
    Friend Function C(ByVal t As Type, ByVal key As String) As Collection
        Return New Collection(R, t, Function(x) CallByName(x, key, CallType.Get) = Id, Sub(x) CallByName(x, key, CallType.Let, Id))
    End Function
End Class

Public Class Package
    Inherits Item
    Public Property Name As String = ""
    Public Property StereotypeEx As String = ""
    Public Property ParentID As Integer
    Public Property IsVersionControlled As Boolean
    Public ReadOnly Property PackageGUID As String
        Get
            Return Guid
        End Get
    End Property
    Public ReadOnly Property ObjectType As ObjectType
        Get
            Return ObjectType.otPackage
        End Get
    End Property
    ''' <summary>The package's own element (Type "Package", same GUID); a root model has none.</summary>
    Public ReadOnly Property Element As Element
        Get
            Return R.Find(Of Element)(Function(e) e.Guid = Guid AndAlso Guid <> "")
        End Get
    End Property
    ' The code assigns a Package where it holds an Element; as in EA, that cast fails when it runs.
    Public Shared Narrowing Operator CType(ByVal p As Package) As Element
        Throw New InvalidCastException
    End Operator
    Public ReadOnly Property Packages As Collection
        Get
            Return C(GetType(Package), "ParentID")
        End Get
    End Property
    Public ReadOnly Property Elements As Collection
        Get
            Return New Collection(R, GetType(Element), Function(e) e.PackageID = Id AndAlso e.ParentID = 0 AndAlso e.Type <> "Package", Sub(e) e.PackageID = Id)
        End Get
    End Property
    Public ReadOnly Property Diagrams As Collection
        Get
            Return C(GetType(Diagram), "PackageID")
        End Get
    End Property
End Class

Public Class Element
    Inherits Item
    Public Property Name As String = ""
    Public Property [Alias] As String = ""
    Public Property Notes As String = ""
    Public Property Type As String = ""
    Public Property Stereotype As String = ""
    Public Property Status As String = ""
    Public Property Author As String = ""
    Public Property Version As String = ""
    Public Property Phase As String = ""
    Public Property Complexity As String = ""
    Public Property Difficulty As String = ""
    Public Property Priority As String = ""
    Public Property Multiplicity As String = ""
    Public Property Visibility As String = ""
    Public Property Genfile As String = ""
    Public Property Gentype As String = ""
    Public Property Tag As String = ""
    Public Property Locked As Boolean
    Public Property IsComposite As Boolean
    Public Property Created As Date = Now
    Public Property Modified As Date = Now
    Public Property PackageID As Integer
    Public Property ParentID As Integer
    Public Property TreePos As Integer
    Public ReadOnly Property ElementID As Integer
        Get
            Return Id
        End Get
    End Property
    Public ReadOnly Property ElementGUID As String
        Get
            Return Guid
        End Get
    End Property
    ''' <summary>
    ''' MetaType here always echoes Type, whereas EA can report the metatype that a technology's
    ''' stereotype defines.
    ''' </summary>
    Public ReadOnly Property MetaType As String
        Get
            Return Type
        End Get
    End Property
    Public ReadOnly Property ObjectType As ObjectType
        Get
            Return ObjectType.otElement
        End Get
    End Property
    ' A new child element or diagram sits in this element's package.
    Private Sub Child(ByVal x As Object)
        x.ParentID = Id
        x.PackageID = PackageID
    End Sub
    Public ReadOnly Property Elements As Collection
        Get
            Return New Collection(R, GetType(Element), Function(e) e.ParentID = Id, AddressOf Child)
        End Get
    End Property
    Public ReadOnly Property EmbeddedElements As Collection
        Get
            Return New Collection(R, GetType(Element), Function(e) e.ParentID = Id AndAlso (e.Type Like "*Port" OrElse e.Type Like "*Part" OrElse e.Type Like "*Pin"), AddressOf Child)
        End Get
    End Property
    Public ReadOnly Property Attributes As Collection
        Get
            Return C(GetType(Attribute), "ParentID")
        End Get
    End Property
    ''' <summary>
    ''' AttributesEx is the same list as Attributes here, whereas EA's AttributesEx also lists
    ''' attributes inherited from parents.
    ''' </summary>
    Public ReadOnly Property AttributesEx As Collection
        Get
            Return Attributes
        End Get
    End Property
    Public ReadOnly Property Methods As Collection
        Get
            Return C(GetType(Method), "ParentID")
        End Get
    End Property
    ''' <summary>
    ''' MethodsEx adds no inherited methods here, unlike EA's.
    ''' </summary>
    Public ReadOnly Property MethodsEx As Collection
        Get
            Return Methods
        End Get
    End Property
    Public ReadOnly Property Constraints As Collection
        Get
            Return C(GetType(Constraint), "ParentID")
        End Get
    End Property
    Public ReadOnly Property ConstraintsEx As Collection
        Get
            Return Constraints
        End Get
    End Property
    Public ReadOnly Property TaggedValues As Collection
        Get
            Return C(GetType(TaggedValue), "ElementID")
        End Get
    End Property
    ''' <summary>
    ''' TaggedValuesEx adds no inherited tagged values here, unlike EA's.
    ''' </summary>
    Public ReadOnly Property TaggedValuesEx As Collection
        Get
            Return TaggedValues
        End Get
    End Property
    Public ReadOnly Property Connectors As Collection
        Get
            Return New Collection(R, GetType(Connector), Function(c) c.ClientID = Id OrElse c.SupplierID = Id, Sub(c) c.ClientID = Id)
        End Get
    End Property
    Public ReadOnly Property Diagrams As Collection
        Get
            Return C(GetType(Diagram), "ParentID")
        End Get
    End Property
    ' Collections the model keeps no items for.
    Private Shared ReadOnly NoItems As New Collection(Nothing, Nothing, Nothing, Nothing)
    ''' <summary>
    ''' Each of these lists is always empty and is shared by every element here, while EA fills them
    ''' from the model, for example BaseClasses with the element's generalized parents. AddNew on
    ''' them fails here because the shared collection has no item type.
    ''' </summary>
    Public ReadOnly Property BaseClasses As Collection = NoItems
    Public ReadOnly Property Realizes As Collection = NoItems
    Public ReadOnly Property CustomProperties As Collection = NoItems
    Public ReadOnly Property Efforts As Collection = NoItems
    Public ReadOnly Property Files As Collection = NoItems
    Public ReadOnly Property Issues As Collection = NoItems
    Public ReadOnly Property Metrics As Collection = NoItems
    Public ReadOnly Property Partitions As Collection = NoItems
    Public ReadOnly Property Requirements As Collection = NoItems
    Public ReadOnly Property RequirementsEx As Collection = NoItems
    Public ReadOnly Property Resources As Collection = NoItems
    Public ReadOnly Property Risks As Collection = NoItems
    Public ReadOnly Property Scenarios As Collection = NoItems
    Public ReadOnly Property StateTransitions As Collection = NoItems
    Public ReadOnly Property Tests As Collection = NoItems
End Class

Public Class Connector
    Inherits Item
    Public Property Name As String = ""
    Public Property [Alias] As String = ""
    Public Property Notes As String = ""
    Public Property Type As String = ""
    Public Property Stereotype As String = ""
    Public Property Direction As String = ""
    Public Property ClientID As Integer
    Public Property SupplierID As Integer
    Public ReadOnly Property ConnectorID As Integer
        Get
            Return Id
        End Get
    End Property
    Public ReadOnly Property ConnectorGUID As String
        Get
            Return Guid
        End Get
    End Property
    Public ReadOnly Property MetaType As String
        Get
            Return Type
        End Get
    End Property
    Public ReadOnly Property TaggedValues As Collection
        Get
            Return C(GetType(ConnectorTag), "ConnectorID")
        End Get
    End Property
End Class

Public Class Attribute
    Inherits Item
    Public Property Name As String = ""
    Public Property [Alias] As String = ""
    Public Property Notes As String = ""
    Public Property Type As String = ""
    Public Property Stereotype As String = ""
    Public Property Visibility As String = ""
    Public Property [Default] As String = ""
    Public Property Container As String = ""
    Public Property Containment As String = ""
    Public Property Length As String = ""
    Public Property LowerBound As String = ""
    Public Property UpperBound As String = ""
    Public Property Precision As String = ""
    Public Property Scale As String = ""
    Public Property AllowDuplicates As Boolean
    Public Property IsCollection As Boolean
    Public Property IsConst As Boolean
    Public Property IsDerived As Boolean
    Public Property IsID As Boolean
    Public Property IsOrdered As Boolean
    Public Property IsStatic As Boolean
    Public Property Pos As Integer
    Public Property ParentID As Integer
    Public Property ClassifiedID As Integer
    Public Property SubsettedProperty As String = ""
    Public ReadOnly Property AttributeID As Integer
        Get
            Return Id
        End Get
    End Property
    Public ReadOnly Property ObjectType As ObjectType
        Get
            Return ObjectType.otAttribute
        End Get
    End Property
    Public ReadOnly Property TaggedValues As Collection
        Get
            Return C(GetType(AttributeTag), "AttributeID")
        End Get
    End Property
End Class

Public Class Method
    Inherits Item
    Public Property Name As String = ""
    Public Property Notes As String = ""
    Public Property Stereotype As String = ""
    Public Property Type As String = ""
    Public Property ParentID As Integer
    Public ReadOnly Property MethodID As Integer
        Get
            Return Id
        End Get
    End Property
End Class

''' <summary>A tagged value of an element; AddNew(name, value).</summary>
Public Class TaggedValue
    Inherits Item
    Public Property Name As String = ""
    Public Property Value As String = ""
    Public Property Notes As String = ""
    Public Property ElementID As Integer
    Friend Overrides Sub SetUp(ByVal pName As String, ByVal pValue As String)
        Name = pName : Value = pValue
    End Sub
End Class

Public Class ConnectorTag
    Inherits TaggedValue
    Public Property ConnectorID As Integer
        Get
            Return ElementID
        End Get
        Set(ByVal value As Integer)
            ElementID = value
        End Set
    End Property
End Class

Public Class AttributeTag
    Inherits TaggedValue
    Public Property AttributeID As Integer
        Get
            Return ElementID
        End Get
        Set(ByVal value As Integer)
            ElementID = value
        End Set
    End Property
End Class

Public Class Constraint
    Inherits Item
    Public Property Name As String = ""
    Public Property Notes As String = ""
    Public Property Type As String = ""
    Public Property ParentID As Integer
End Class

Public Class Diagram
    Inherits Item
    Public Property Name As String = ""
    Public Property Notes As String = ""
    Public Property ParentID As Integer
    Public Property PackageID As Integer
    Public ReadOnly Property DiagramID As Integer
        Get
            Return Id
        End Get
    End Property
    Public ReadOnly Property DiagramGUID As String
        Get
            Return Guid
        End Get
    End Property
    Public ReadOnly Property DiagramObjects As Collection
        Get
            Return C(GetType(DiagramObject), "DiagramID")
        End Get
    End Property
End Class

Public Class DiagramObject
    Inherits Item
    Public Property DiagramID As Integer
    Public Property ElementID As Integer
    Public Property left As Integer
    Public Property right As Integer
    Public Property top As Integer
    Public Property bottom As Integer
    Public Property Sequence As Integer
End Class

Public Class Author
    Inherits Item
    Public Property Name As String = ""
End Class

Public Class PropertyType
    Inherits Item
    Public Property Tag As String = ""
    Public Property Description As String = ""
    Public Property Detail As String = ""
End Class

''' <summary>A reference list's values (Repository.GetReferenceList).</summary>
Public Class Reference
    Private ReadOnly L As List(Of String)
    Friend Sub New(ByVal values As List(Of String))
        L = values
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return L.Count
        End Get
    End Property
    Public Function GetAt(ByVal index As Integer) As String
        Return L(index)
    End Function
End Class
